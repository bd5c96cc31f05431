' Binds the embedded Crystal layout DORVOLIO_OP_GL_A5.rpt to a typed class, so callers can reach
' its sections and parameters by name instead of by index. The resource properties tell the
' ReportClass base where to load the layout from. The section and parameter properties are
' read-only lookups into ReportDefinition.Sections and DataDefinition.ParameterFields at fixed
' positions. Those positions are the only link to the .rpt, so adding, removing or reordering
' sections or parameters in the layout silently changes what each property returns.
Imports System.ComponentModel
Imports CrystalDecisions.Shared
'''<summary>
'''The strongly typed ReportClass DORVOLIO_OP_GL_A5.
'''</summary>
Public Class DORVOLIO_OP_GL_A5
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
    
    ''' <summary>
    ''' Short file name of the embedded layout; the setter is empty, so this value cannot be changed
    ''' at run time.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "DORVOLIO_OP_GL_A5.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Always returns True and drops assigned values, so callers cannot switch this flag off.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return true
        End Get
        Set
            ' Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' The DORVOLIO prefix must match the manifest name of the embedded .rpt. If the namespace or
    ''' the file is renamed without changing this string, the report cannot be found when it loads.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            ' Differs from ResourceName only by the DORVOLIO. prefix; when renaming the .rpt,
            ' change the file-name part of both strings together.
            Return "DORVOLIO.DORVOLIO_OP_GL_A5.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Sections are numbered from 0 in layout order, so this first one is the top of the report;
    ''' the properties below follow the same sequence up to index 25.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property BLANK_HEADER() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    
    ''' <summary>
    ''' H_LOGO_1 and H_LOGO_2 sit at indexes 1 and 2; if a logo section is deleted from the .rpt,
    ''' every later property shifts down by one and returns its neighbour instead.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_LOGO_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_LOGO_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    
    ''' <summary>
    ''' Index 3. The property name is never used in the lookup, so a section renamed in the designer
    ''' keeps working here as long as its position stays the same.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_LETTER_HEAD() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_SPACE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
    
    ''' <summary>
    ''' Index 5 lies between H_SPACE_1 and H_SPACE_2, so a section inserted above it in the layout
    ''' would move this property onto the wrong section.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_SPACE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
    
    ''' <summary>
    ''' Code that formats this section through REP_NAME gets whatever section sits at index 7, so
    ''' check the layout order before relying on the name.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property REP_NAME() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_SPACE_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property
    
    ''' <summary>
    ''' Indexes 9 to 11 (PageHeaderSection2, Section2, Section3) carry generic designer names rather
    ''' than descriptive ones, so confirm their role in the .rpt before changing code that uses
    ''' them.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property PageHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(10)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(11)
        End Get
    End Property
    
    ''' <summary>
    ''' DetailSection2 sits at index 12, between the header-style sections above and the footer and
    ''' signature sections that follow.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(12)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(13)
        End Get
    End Property
    
    ''' <summary>
    ''' Index 14, directly followed by the five SIGN/EMP pairs.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportFooterSection11() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(14)
        End Get
    End Property
    
    ''' <summary>
    ''' The signature pairs run in reverse order: SIGN_5 and EMP_5 take indexes 15 and 16, and each
    ''' lower number sits two places further on. That gives index 25 - 2 × n for SIGN_n and one more
    ''' for EMP_n, so SIGN_1 is at 23 and EMP_1 at 24.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(15)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(16)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(17)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(18)
        End Get
    End Property
    
    ''' <summary>
    ''' SIGN_3 is at 25 - 2 × 3 = 19, with EMP_3 one place later at 20.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(19)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(20)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(21)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(22)
        End Get
    End Property
    
    ''' <summary>
    ''' SIGN_1 at 23 and EMP_1 at 24 close the run of pairs.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(23)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(24)
        End Get
    End Property
    
    ''' <summary>
    ''' Section5 at index 25 is the last mapped section, making 26 in all, indexes 0 through 25.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(25)
        End Get
    End Property
    
    ''' <summary>
    ''' Parameter numbering is one-based while the collection is zero-based: Parameter_Pn reads
    ''' ParameterFields(n - 1), so Parameter_P1 is index 0 and Parameter_P10 is index 9.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P1() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property
    
    ''' <summary>
    ''' Positions follow the order of the parameters in the .rpt, not their names, so reordering
    ''' parameters in the layout swaps which value each property reaches.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P2() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P3() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P4() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P5() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property
    
    ''' <summary>
    ''' Values set through this object go to whichever parameter comes sixth in the .rpt, at index
    ''' 5.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P6() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P7() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P8() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(7)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P9() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(8)
        End Get
    End Property
    
    ''' <summary>
    ''' Parameter_P10 at index 9 is the last one mapped; any parameter added after it in the layout
    ''' has no typed property and must be reached through DataDefinition.ParameterFields directly.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P10() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(9)
        End Get
    End Property
    
End Class
