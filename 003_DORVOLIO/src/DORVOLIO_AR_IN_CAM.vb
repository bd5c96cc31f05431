Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports System.ComponentModel


''' <summary>
''' Typed wrapper over the embedded DORVOLIO_AR_IN_CAM.rpt layout. Every section and parameter
''' accessor below reads by position, not by name. Inserting, deleting or reordering sections or
''' parameters in the .rpt therefore changes what each property returns, with no compile error.
''' </summary>
Public Class DORVOLIO_AR_IN_CAM
    Inherits ReportClass
    
    ''' <summary>
    ''' Adds no setup of its own. VB inserts the call to the ReportClass constructor, and every
    ''' other member here returns either a constant or an index lookup, so no field in this class
    ''' needs initialising.
    ''' </summary>
    Public Sub New()
    End Sub
    
    ''' <summary>
    ''' The setter discards any assigned value, so this name stays fixed. It must keep matching the
    ''' .rpt file name.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            ' The literal is the class name plus the .rpt extension, but it isn't derived from the
            ' type. Renaming the class or the layout file means editing this string and the one in
            ' FullResourceName by hand.
            Return "DORVOLIO_AR_IN_CAM.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' The setter ignores assignments, so this always reads True.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' A caller that assigns False gets no error and no change. The next read still returns
            ' True.
            Return true
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Namespace-qualified resource name of the embedded .rpt. It has to stay in step with both the
    ''' DORVOLIO namespace and the file name.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            ' This equals "DORVOLIO." followed by the value ResourceName returns, so the two
            ' literals differ only by that prefix. Editing one without the other leaves them
            ' naming different resources.
            Return "DORVOLIO.DORVOLIO_AR_IN_CAM.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Browsable(False) hides each accessor from the property grid. Hidden keeps the designer from
    ''' serializing it, because every value is read from the loaded definition rather than stored on
    ''' this object.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_NONE() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 0 is the first section in the layout. Indices 0 to 35 cover thirty-six
            ' sections in layout order, and each property below returns one of them.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    
    ''' <summary>
    ''' H_LOGO_1 and H_LOGO_2 take the adjacent indices 1 and 2. A section inserted or removed in
    ''' front of index 1 shifts both of them, and every accessor after them, by the same amount.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_LOGO_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' This needs at least two sections in the loaded definition, since index 1 is the
            ' second one.
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_LOGO_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 2 sits between H_LOGO_1 at 1 and H_LETTER_HEAD at 3.
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_LETTER_HEAD() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 3 is the fourth section. H_NONE, H_LOGO_1 and H_LOGO_2 come before it.
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_SPACE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' H_SPACE_1 at 4 and H_SPACE_2 at 9 share a name stem but are five positions apart.
            ' H_TYPE_1, ReportHeaderSection1, REP_NAME and H_TYPE_2 lie between them.
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_TYPE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' H_TYPE_1 at 5 and H_TYPE_2 at 8 are split by ReportHeaderSection1 at 6 and REP_NAME
            ' at 7.
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Property names don't follow index order. ReportHeaderSection1 is index 6, coming
            ' after five H_ sections. Go by the index, not the name, when matching a property to
            ' the layout.
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property REP_NAME() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' REP_NAME returns a Section like every other section accessor here, not a string or a
            ' single field. Anything placed in that band is reached through the returned Section
            ' object.
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_TYPE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' H_TYPE_2 at 8 is three places after H_TYPE_1 at 5.
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_SPACE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 9 is the last of the group that the PageHeaderSection2 comment counts as 0 to
            ' 9.
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property PageHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' PageHeaderSection2 sits at index 10, between the report-header group (0 to 9) and
            ' the sections from 11 onward.
            Return Me.ReportDefinition.Sections(10)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Here the numeric suffix is nine below the index, with Section2 at 11 and Section3 at
            ' 12. Section4 at 14 and Section5 at 35 break that pattern, so the suffix can't be
            ' used to work out an index.
            Return Me.ReportDefinition.Sections(11)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 12 comes directly before DetailSection2 at 13.
            Return Me.ReportDefinition.Sections(12)
        End Get
    End Property
    
    ''' <summary>
    ''' DetailSection2 sits between Section3 at 12 and Section4 at 14. Moving the detail band in the
    ''' layout would therefore change what Section3 and Section4 return as well.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' DetailSection2 is index 13. It is the only section here with Detail in its name.
            Return Me.ReportDefinition.Sections(13)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section4 at 14 is the last index before the footer run that starts at 15.
            Return Me.ReportDefinition.Sections(14)
        End Get
    End Property
    
    ''' <summary>
    ''' To find a footer by its suffix, use this mapping. Suffix 1 is at 18, 2 at 24, 3 at 22, 5 at
    ''' 15, 6 at 21, 7 at 16, 8 at 23, 9 at 17, 10 at 20 and 11 at 19. No ReportFooterSection4
    ''' accessor exists.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportFooterSection5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The footer indices 15 to 24 don't follow their numeric suffixes. For example,
            ' ReportFooterSection5 is 15, ReportFooterSection1 is 18 and ReportFooterSection11 is
            ' 19.
            Return Me.ReportDefinition.Sections(15)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportFooterSection7() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' ReportFooterSection7 at 16 sits between suffix 5 at 15 and suffix 9 at 17.
            Return Me.ReportDefinition.Sections(16)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportFooterSection9() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 17 is the third footer. Its suffix, 9, is the highest of the first three.
            Return Me.ReportDefinition.Sections(17)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' ReportFooterSection1 has the lowest suffix but is the fourth footer, three positions
            ' after ReportFooterSection5.
            Return Me.ReportDefinition.Sections(18)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportFooterSection11() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Suffix 11 at 19 and suffix 10 at 20 are adjacent, but their suffixes run downward
            ' while the indices run up.
            Return Me.ReportDefinition.Sections(19)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportFooterSection10() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 20 is the sixth of the ten footer accessors.
            Return Me.ReportDefinition.Sections(20)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportFooterSection6() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' ReportFooterSection6 at 21 is six positions past ReportFooterSection5 at 15, even
            ' though their suffixes differ by one.
            Return Me.ReportDefinition.Sections(21)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportFooterSection3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Suffix 3 at 22 comes after suffixes 1, 5, 6, 7, 9, 10 and 11 in layout order.
            Return Me.ReportDefinition.Sections(22)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportFooterSection8() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Suffix 8 at 23 is the ninth footer.
            Return Me.ReportDefinition.Sections(23)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportFooterSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' ReportFooterSection2 at 24 is the last footer accessor. SIGN_5 follows directly at
            ' 25.
            Return Me.ReportDefinition.Sections(24)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Signature blocks run from 5 down to 1, with SIGN_5 at index 25 through EMP_1 at 34.
            ' Each SIGN_n comes directly before its EMP_n. Adding or removing a block in the
            ' layout moves every later index, including Section5.
            Return Me.ReportDefinition.Sections(25)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The signature pairs follow a fixed formula: SIGN_n reads index 35 minus 2n, and
            ' EMP_n reads 36 minus 2n. For n = 5 that gives 25 and 26, as here.
            Return Me.ReportDefinition.Sections(26)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' By the formula, 35 minus 8 gives 27 for SIGN_4.
            Return Me.ReportDefinition.Sections(27)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' By the formula, 36 minus 8 gives 28 for EMP_4.
            Return Me.ReportDefinition.Sections(28)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' By the formula, 35 minus 6 gives 29 for SIGN_3.
            Return Me.ReportDefinition.Sections(29)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' By the formula, 36 minus 6 gives 30 for EMP_3.
            Return Me.ReportDefinition.Sections(30)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' By the formula, 35 minus 4 gives 31 for SIGN_2.
            Return Me.ReportDefinition.Sections(31)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' By the formula, 36 minus 4 gives 32 for EMP_2.
            Return Me.ReportDefinition.Sections(32)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' SIGN_1 and EMP_1 are the last signature pair, just before the closing Section5.
            Return Me.ReportDefinition.Sections(33)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' By the formula, 36 minus 2 gives 34 for EMP_1, the highest index among the signature
            ' accessors.
            Return Me.ReportDefinition.Sections(34)
        End Get
    End Property
    
    ''' <summary>
    ''' Section5 is the only accessor after the signature pairs. Its index, 35, equals the section
    ''' count here minus one.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 35 is the last section. Any section added after it in the .rpt has no accessor
            ' here.
            Return Me.ReportDefinition.Sections(35)
        End Get
    End Property
    
    ''' <summary>
    ''' The parameter accessors return CrystalDecisions.Shared.IParameterField, taken from
    ''' DataDefinition. The section accessors, by contrast, return Engine Section objects taken from
    ''' ReportDefinition.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P1() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_Pn reads index n - 1, so Parameter_P1 is 0 and Parameter_P19 is 18. The
            ' index follows the order of ParameterFields in the .rpt, so renaming a parameter
            ' there doesn't move it, but reordering does.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property
    
    ''' <summary>
    ''' Parameter positions count through DataDefinition.ParameterFields, a separate collection from
    ''' the sections. Adding or moving a section in the layout therefore doesn't change which
    ''' parameter any of these properties returns.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P2() As CrystalDecisions.Shared.IParameterField
        Get
            ' This needs at least two parameter fields in the definition.
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P3() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P3 is the third field, at index 2.
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P4() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P4 is the fourth field, at index 3.
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P5() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P5 is the fifth field, at index 4.
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P6() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P6 is the sixth field, at index 5.
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P7() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P7 is the seventh field, at index 6.
            Return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P8() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P8 is the eighth field, at index 7.
            Return Me.DataDefinition.ParameterFields(7)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P9() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P9 is the ninth field, at index 8.
            Return Me.DataDefinition.ParameterFields(8)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P10() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P10 is the first two-digit name, and it still reads one below its suffix,
            ' at 9.
            Return Me.DataDefinition.ParameterFields(9)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P11() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P11 is the eleventh field, at index 10.
            Return Me.DataDefinition.ParameterFields(10)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P12() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P12 is the twelfth field, at index 11.
            Return Me.DataDefinition.ParameterFields(11)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P13() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P13 is the thirteenth field, at index 12.
            Return Me.DataDefinition.ParameterFields(12)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P14() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P14 is the fourteenth field, at index 13.
            Return Me.DataDefinition.ParameterFields(13)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P15() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P15 is the fifteenth field, at index 14.
            Return Me.DataDefinition.ParameterFields(14)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P16() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P16 is the sixteenth field, at index 15.
            Return Me.DataDefinition.ParameterFields(15)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P17() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P17 is the seventeenth field, at index 16.
            Return Me.DataDefinition.ParameterFields(16)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P18() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P18 is the eighteenth field, at index 17.
            Return Me.DataDefinition.ParameterFields(17)
        End Get
    End Property
    
    ''' <summary>
    ''' Like every accessor in this class, this stores nothing. Each read goes back to the loaded
    ''' definition, so it reflects whatever that definition holds at that moment.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P19() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 18 is the nineteenth and last parameter. A twentieth added to the .rpt has no
            ' accessor here.
            Return Me.DataDefinition.ParameterFields(18)
        End Get
    End Property
End Class
