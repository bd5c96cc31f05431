Option Strict Off

Imports System.ComponentModel

''' <summary>
''' Strongly typed access to the report stored in the embedded DORVOLIO_AR_IN_IN_NAME_2_A5.rpt. Every
''' section and parameter property below looks up its item by position, not by name. The layout of
''' the .rpt file and these indices must therefore change together. Reordering, adding or removing a
''' section or parameter in the report makes a property here return a different item.
''' </summary>
Public Class DORVOLIO_AR_IN_IN_NAME_2_A5
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    ''' <summary>
    ''' Fixed file name of the report. The setter discards any value, so this always reads the same
    ''' string.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            ' Returned as a literal, so the file name depends on no instance state. Putting
            ' "DORVOLIO." in front of it gives exactly the string FullResourceName returns.
            ' Changing one literal without the other breaks that match.
            Return "DORVOLIO_AR_IN_IN_NAME_2_A5.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Always True. As with the other overrides here, assignment is ignored.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' The value is a constant, not a stored field. If a caller assigns False, the next
            ' read still yields True, because the setter keeps nothing.
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' This string is ResourceName with the DORVOLIO namespace in front. Keep it equal to the name under
    ''' which the .rpt is embedded in the assembly. Renaming the file, the class or the namespace
    ''' means updating both strings.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            ' For example, if the report file were renamed X.rpt, ResourceName would return
            ' "X.rpt" and this getter "DORVOLIO.X.rpt". Only the file-name part is shared between
            ' the two literals, so both must be edited by hand.
            Return "DORVOLIO.DORVOLIO_AR_IN_IN_NAME_2_A5.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property


    ''' <summary>
    ''' Browsable(False) hides these properties from the property grid, and Hidden keeps the
    ''' designer from writing them into form code. They are read-only views onto ReportDefinition
    ''' and hold no state of their own.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_NONE() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Sections run from index 0 to 35, thirty-six in all, in the order the report file
            ' lists them.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    ''' <summary>
    ''' H_LOGO_1 is one of the few properties whose digit happens to match its index. Elsewhere the
    ''' numeral is no guide, so check the number passed to Sections rather than the name.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LOGO_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 1. The two logo sections are adjacent, so if they are swapped in the
            ' report, H_LOGO_1 and H_LOGO_2 exchange what they return with no compile error.
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LOGO_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' No field caches the section. Each read evaluates ReportDefinition.Sections(2) again,
            ' so the result follows whatever report definition is currently loaded.
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LETTER_HEAD() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 3. The first four sections, indices 0 to 3, are H_NONE, the two logo
            ' sections and this one, in the order they are declared here.
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_SPACE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 4. H_SPACE_1 and H_SPACE_2 sit five slots apart, at 4 and 9, with four
            ' sections between them.
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_TYPE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 5. H_TYPE_2 is at 8, so the two TYPE sections bracket ReportHeaderSection1
            ' at 6 and REP_NAME at 7.
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property

    ''' <summary>
    ''' From here on the names do not follow position. ReportHeaderSection1 sits at index 6 and
    ''' PageHeaderSection2 at index 10.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The digit 1 maps to a different index in each name that carries it. Here it is 6, in
            ' H_LOGO_1 it is 1, in ReportFooterSection1 it is 18 and in SIGN_1 it is 33.
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property REP_NAME() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Despite the name, the return type is Section. Callers get the whole band at index 7,
            ' not a text value.
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_TYPE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 8, three places after H_TYPE_1 at 5.
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_SPACE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 9, the last section before PageHeaderSection2.
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PageHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 10. This is the only page header property in the class, so the digit 2 is
            ' not an offset into any group.
            Return Me.ReportDefinition.Sections(10)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section2, Section3, Section4 and Section5 read indices 11, 12, 14 and 35.
            ' DetailSection2 fills the gap at 13, and the jump to 35 passes over all the footer
            ' and signature sections.
            Return Me.ReportDefinition.Sections(11)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 12, immediately before DetailSection2.
            Return Me.ReportDefinition.Sections(12)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 13, the only property here whose name marks a detail section. It lies
            ' between Section3 and Section4.
            Return Me.ReportDefinition.Sections(13)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 14, the last section before the block of ten report footers that starts at
            ' 15.
            Return Me.ReportDefinition.Sections(14)
        End Get
    End Property

    ''' <summary>
    ''' The ten footer sections at indices 15 to 24 are numbered out of order (5, 7, 9, 1, 11, 10,
    ''' 6, 3, 8, 2). Never infer an index from the number in a name.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' A footer's index is 15 plus its place in this declaration order, counted from zero.
            ' ReportFooterSection1 is fourth, so its index is 15 + 3 = 18.
            Return Me.ReportDefinition.Sections(15)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection7() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 16, second in the footer block.
            Return Me.ReportDefinition.Sections(16)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection9() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 17. The footer numerals run from 1 to 11 with 4 absent, so the highest
            ' numeral, 11, does not equal the count of ten footers.
            Return Me.ReportDefinition.Sections(17)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' ReportFooterSection1 lands at 18, in the middle of the footer block rather than at
            ' its start.
            Return Me.ReportDefinition.Sections(18)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection11() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' ReportFooterSection11 at 19 and ReportFooterSection10 at 20 appear in descending
            ' order of their numerals.
            Return Me.ReportDefinition.Sections(19)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection10() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(20)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection6() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 21, seventh of the ten footers.
            Return Me.ReportDefinition.Sections(21)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 22. ReportFooterSection3 comes after ReportFooterSection6, another place
            ' where the numerals run backwards.
            Return Me.ReportDefinition.Sections(22)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection8() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 23, second to last in the footer block.
            Return Me.ReportDefinition.Sections(23)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 24 closes the footer block. The next index, 25, opens the signature blocks.
            Return Me.ReportDefinition.Sections(24)
        End Get
    End Property

    ''' <summary>
    ''' Signature blocks come in descending order, 5 down to 1, and each SIGN_n section directly
    ''' precedes its EMP_n section. SIGN_5 is at 25 and EMP_5 at 26, down to SIGN_1 at 33 and EMP_1
    ''' at 34.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' SIGN_n reads index 35 - 2n, and EMP_n reads 36 - 2n. For n = 5 that gives 25 and 26,
            ' and for n = 1 it gives 33 and 34.
            Return Me.ReportDefinition.Sections(25)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' EMP_5 at 26 is SIGN_5's index plus one. The same adjacency holds for all five pairs
            ' declared here.
            Return Me.ReportDefinition.Sections(26)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' SIGN_4 reads 35 - 2 × 4 = 27.
            Return Me.ReportDefinition.Sections(27)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' EMP_4 reads 36 - 2 × 4 = 28.
            Return Me.ReportDefinition.Sections(28)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' SIGN_3 at 29 starts the middle pair of the five.
            Return Me.ReportDefinition.Sections(29)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' EMP_3 reads 36 - 2 × 3 = 30.
            Return Me.ReportDefinition.Sections(30)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' SIGN_2 reads 35 - 2 × 2 = 31.
            Return Me.ReportDefinition.Sections(31)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' EMP_2 at 32, directly after SIGN_2.
            Return Me.ReportDefinition.Sections(32)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' SIGN_1 reads 35 - 2 × 1 = 33. It is the highest SIGN index, because the numbering
            ' runs downward as the index rises.
            Return Me.ReportDefinition.Sections(33)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' EMP_1 at 34 ends the signature blocks, and only Section5 follows it.
            Return Me.ReportDefinition.Sections(34)
        End Get
    End Property

    ''' <summary>
    ''' Last section, index 35. A section added after it in the report would not be reachable
    ''' through any property here.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 35 is the thirty-sixth section. The digit in Section5 continues the Section2
            ' to Section4 series and has nothing to do with this index.
            Return Me.ReportDefinition.Sections(35)
        End Get
    End Property

    ''' <summary>
    ''' Parameter_Pn reads ParameterFields(n - 1), so P1 is index 0 and P19 is index 18. The mapping
    ''' is by position only, so a parameter inserted in the report shifts every later property onto
    ''' a different field.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P1() As CrystalDecisions.Shared.IParameterField
        Get
            ' Returns the parameter field object at position 0. This property neither reads nor
            ' assigns a parameter value.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property

    ''' <summary>
    ''' Like the section properties, each parameter property repeats its lookup on every read, and
    ''' nothing here caches the field.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P2() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P2 reads 2 - 1 = 1.
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P3() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P4() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P4 reads index 3.
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P5() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P6() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P7() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P7 reads index 6.
            Return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P8() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(7)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P9() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(8)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P10() As CrystalDecisions.Shared.IParameterField
        Get
            ' The two-digit names follow the same n - 1 rule: Parameter_P10 reads index 9.
            Return Me.DataDefinition.ParameterFields(9)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P11() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(10)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P12() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(11)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P13() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P13 reads index 12.
            Return Me.DataDefinition.ParameterFields(12)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P14() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(13)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P15() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(14)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P16() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_P16 reads index 15.
            Return Me.DataDefinition.ParameterFields(15)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P17() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(16)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P18() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 17, one below the highest parameter index this class reads.
            Return Me.DataDefinition.ParameterFields(17)
        End Get
    End Property

    ''' <summary>
    ''' Last property of the class. The nineteen parameter properties cover indices 0 to 18. Like
    ''' the thirty-six section properties, they look items up by integer position and never compare
    ''' a name.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P19() As CrystalDecisions.Shared.IParameterField
        Get
            ' Highest index used here. A report with fewer than nineteen parameters leaves this
            ' index past the end of the collection.
            Return Me.DataDefinition.ParameterFields(18)
        End Get
    End Property


End Class
