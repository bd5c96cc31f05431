Imports System.ComponentModel

''' <summary>
''' Typed wrapper over the embedded report layout. Every section and parameter property below
''' fetches its object by position, not by name. Adding, removing or reordering sections or
''' parameters in the layout therefore silently changes what each property returns, with no compile
''' error.
''' </summary>
Public Class DORVOLIO_AP_IN_GL_NAME_1_DISC_A5
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    ''' <summary>
    ''' ResourceName holds only the file name, while FullResourceName below puts "DORVOLIO." in
    ''' front of it. Both are fixed literals, so renaming the .rpt means editing each of them by
    ''' hand.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            ' The setters here and in the two properties below discard the value, so these names
            ' are fixed and cannot be redirected at run time.
            Return "DORVOLIO_AP_IN_GL_NAME_1_DISC_A5.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Because the property is Overrides, the base ReportClass sees this constant wherever it reads
    ''' NewGenerator, whatever a caller assigns.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' Always True; assigning False has no effect.
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The text after the first dot must stay identical to the string ResourceName returns, or the
    ''' two names would describe different files.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            ' This must equal the manifest name the .rpt is embedded under, which is the namespace
            ' followed by the file name. Renaming the file or the namespace without changing this
            ' string stops the layout from loading.
            Return "DORVOLIO.DORVOLIO_AP_IN_GL_NAME_1_DISC_A5.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Hiding the property from the property grid and from designer serialization keeps a form
    ''' designer from writing these live section objects into generated code. The same pair of
    ''' attributes guards every accessor below.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_NONE() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section indices run from 0 to 33 with no gaps, so the layout must hold at least 34
            ' sections. With fewer, the higher-index accessors fail when read rather than at load.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    ''' <summary>
    ''' H_LOGO_1 reads index 1, right after H_NONE at 0. The two logo accessors sit in the adjacent
    ''' slots 1 and 2, so a section inserted between them in the layout would shift H_LOGO_2 and
    ''' every later accessor by one.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LOGO_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' No field holds the section, so each read of this property indexes Sections(1) again
            ' against the layout the report currently has.
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property


    ''' <summary>
    ''' H_LOGO_2 at index 2 closes the logo pair, and H_LETTER_HEAD follows at 3.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LOGO_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property


    ''' <summary>
    ''' H_LETTER_HEAD reads index 3, the fourth section, between the logo pair and the first spacer.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LETTER_HEAD() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property


    ''' <summary>
    ''' H_SPACE_1 reads index 4. Its counterpart H_SPACE_2 is at 9, five slots later, with H_TYPE_1,
    ''' ReportHeaderSection1, REP_NAME and H_TYPE_2 between them.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_SPACE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property


    ''' <summary>
    ''' H_TYPE_1 reads index 5, the last of the six H_ sections that open the layout at 0 to 5.
    ''' H_TYPE_2 sits three slots later at 8.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_TYPE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property


    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The designer-style names carry no position. ReportHeaderSection1 sits at 6, after
            ' the six H_ sections, and Section5 is the very last section at 33, after the
            ' signature pairs.
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property


    ''' <summary>
    ''' REP_NAME reads index 7, between ReportHeaderSection1 at 6 and H_TYPE_2 at 8. Any change to
    ''' the six-section run before 6 moves it.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property REP_NAME() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property


    ''' <summary>
    ''' H_TYPE_2 reads index 8, and 8 - 5 = 3 slots separate it from H_TYPE_1. The two are not
    ''' adjacent, unlike the logo pair.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_TYPE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property


    ''' <summary>
    ''' H_SPACE_2 reads index 9, the last H_ section in the layout. PageHeaderSection2 follows at
    ''' 10.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_SPACE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property


    ''' <summary>
    ''' PageHeaderSection2 reads index 10, closing the run 0 to 10 that comes before Section2.
    ''' Despite its suffix, no other page header accessor exists in this class.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PageHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(10)
        End Get
    End Property


    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section2, Section3 and Section4 take indices 11, 12 and 14, with DetailSection2
            ' between them at 13.
            Return Me.ReportDefinition.Sections(11)
        End Get
    End Property


    ''' <summary>
    ''' Section3 reads index 12, the slot just before DetailSection2. Its suffix 3 matches no index.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(12)
        End Get
    End Property


    ''' <summary>
    ''' DetailSection2 reads index 13 and is the only detail accessor here, with Section3 at 12 and
    ''' Section4 at 14 on either side. Moving it in the layout changes what all three return.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(13)
        End Get
    End Property


    ''' <summary>
    ''' Section4 reads index 14, the last slot before the footer run that starts at 15.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(14)
        End Get
    End Property


    ''' <summary>
    ''' The footer accessors cover 15 to 22 inclusive, which is 22 - 15 + 1 = 8 slots. Eight
    ''' ReportFooterSection properties map onto them one to one.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The footer numbers in these names are out of sequence: 5, 7, 1, 9, 11, 10, 6, 8
            ' across indices 15 to 22. Go by the index each getter uses, not by the suffix in its
            ' name.
            Return Me.ReportDefinition.Sections(15)
        End Get
    End Property


    ''' <summary>
    ''' ReportFooterSection7 reads index 16, the second footer slot, though its suffix is 7.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection7() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(16)
        End Get
    End Property


    ''' <summary>
    ''' ReportFooterSection1 reads index 17. The lowest suffix sits third in the footer run, not
    ''' first.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(17)
        End Get
    End Property


    ''' <summary>
    ''' ReportFooterSection9 reads index 18, the fourth of the eight footer slots.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection9() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(18)
        End Get
    End Property


    ''' <summary>
    ''' ReportFooterSection11 reads index 19. The highest suffix, 11, is not the last footer;
    ''' ReportFooterSection8 at 22 is.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection11() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(19)
        End Get
    End Property


    ''' <summary>
    ''' ReportFooterSection10 reads index 20, one slot after the section whose suffix is 11.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection10() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(20)
        End Get
    End Property


    ''' <summary>
    ''' ReportFooterSection6 reads index 21, the seventh footer slot.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection6() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(21)
        End Get
    End Property


    ''' <summary>
    ''' ReportFooterSection8 reads index 22, the last footer slot. SIGN_5 follows directly at 23.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection8() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(22)
        End Get
    End Property


    ''' <summary>
    ''' The ten accessors from 23 to 32 form five SIGN/EMP pairs. Removing one pair from the layout
    ''' shifts every pair with a lower number down by two, and Section5 with them.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The signature blocks run from 5 down to 1, and each SIGN_n is followed directly by
            ' its EMP_n. Pair n starts at index 33 - 2n. For example, SIGN_5 is 23, SIGN_2 is 29
            ' and SIGN_1 is 31, with EMP_1 at 32.
            Return Me.ReportDefinition.Sections(23)
        End Get
    End Property


    ''' <summary>
    ''' EMP_5 reads index 24, right after SIGN_5. The EMP of pair n is at 34 - 2n, and n = 5 gives
    ''' 24.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(24)
        End Get
    End Property


    ''' <summary>
    ''' SIGN_4 reads index 25, since 33 - 2 × 4 = 25.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(25)
        End Get
    End Property


    ''' <summary>
    ''' EMP_4 reads index 26, since 34 - 2 × 4 = 26. That is one past SIGN_4.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(26)
        End Get
    End Property


    ''' <summary>
    ''' SIGN_3 reads index 27, since 33 - 2 × 3 = 27. Pair 3 sits in the middle of the five pairs.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(27)
        End Get
    End Property


    ''' <summary>
    ''' EMP_3 reads index 28, since 34 - 2 × 3 = 28.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(28)
        End Get
    End Property


    ''' <summary>
    ''' Pair 2 covers indices 29 and 30, with SIGN_2 taking the lower of the two.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(29)
        End Get
    End Property


    ''' <summary>
    ''' EMP_2 reads index 30, since 34 - 2 × 2 = 30.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(30)
        End Get
    End Property


    ''' <summary>
    ''' Pair 1 has the highest indices of all five pairs and is the last pair before Section5.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(31)
        End Get
    End Property


    ''' <summary>
    ''' EMP_1 at 32 is the second-to-last section and the last of the signature block.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(32)
        End Get
    End Property


    ''' <summary>
    ''' Section5 reads index 33, the 34th and final section. It is the highest index read here, so a
    ''' layout that loses even one section breaks this accessor first.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(33)
        End Get
    End Property


    ''' <summary>
    ''' Parameters come from DataDefinition.ParameterFields, a collection separate from
    ''' ReportDefinition.Sections. Reordering sections therefore does not move these indices, and
    ''' reordering parameters does not move the sections.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P1() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_Pn always reads ParameterFields(n - 1), so Parameter_P1 is index 0 and
            ' Parameter_P19 is index 18, the last of nineteen. The lookup is positional, so the
            ' parameter order in the layout, not the parameter names, decides which field each
            ' property returns.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P2 reads index 1, since 2 - 1 = 1.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P2() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P3 reads index 2, since 3 - 1 = 2.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P3() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P4 reads index 3.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P4() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P5 reads index 4, the fifth parameter in layout order.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P5() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P6 reads index 5.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P6() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P7 reads index 6.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P7() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P8 reads index 7.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P8() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(7)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P9 reads index 8, the last single-digit suffix.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P9() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(8)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P10 reads index 9, since 10 - 1 = 9. From here on the index has one digit fewer
    ''' than the suffix would suggest only up to P10; later ones stay two-digit.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P10() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(9)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P11 reads index 10.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P11() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(10)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P12 reads index 11.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P12() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(11)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P13 reads index 12.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P13() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(12)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P14 reads index 13.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P14() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(13)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P15 reads index 14.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P15() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(14)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P16 reads index 15.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P16() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(15)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P17 reads index 16.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P17() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(16)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P18 reads index 17, one below the highest index read.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P18() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(17)
        End Get
    End Property

    ''' <summary>
    ''' Nineteen accessors cover indices 0 to 18. A twentieth parameter added to the layout would
    ''' have no typed property here and could be reached only through DataDefinition.ParameterFields
    ''' directly.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P19() As CrystalDecisions.Shared.IParameterField
        Get
            ' This is the highest parameter index. A layout with fewer than nineteen parameters
            ' makes this accessor, and any others past the end, fail when read.
            Return Me.DataDefinition.ParameterFields(18)
        End Get
    End Property

End Class
