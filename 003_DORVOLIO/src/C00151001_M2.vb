' Ties the embedded Crystal Reports layout C00151001_M2.rpt to a typed ReportClass, and pairs it
' with a component that hands out new instances of that report through ICachedReport. The report
' class gives constant resource names so the engine can find the layout inside the assembly. Its
' eight section properties and thirty-six parameter properties keep no state of their own. Each
' one reads straight through ReportDefinition.Sections or DataDefinition.ParameterFields when it
' is called, so it only works once the layout has loaded. CachedC00151001_M2 answers every
' ICachedReport setting with a constant and builds each report in CreateReport, passing its own
' Site to the new instance.
Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel


''' <summary>
''' Typed wrapper over the layout embedded as DORVOLIO.C00151001_M2.rpt. Every section and parameter
''' accessor is a fixed position into the loaded definition, so these properties stay correct only
''' while the order inside the .rpt matches the indexes used here.
''' </summary>
Public Class C00151001_M2
    Inherits ReportClass

    ''' <summary>
    ''' Short resource name of the embedded layout; the setter throws the value away, so assigning
    ''' ResourceName changes nothing, and renaming the .rpt means editing this literal and the full
    ''' name below together.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "C00151001_M2.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Always reports True and ignores assignments; the value comes from this override alone, not
    ''' from any stored field.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Must equal the manifest name the .rpt is embedded under, which is the project's root
    ''' namespace DORVOLIO plus the file name, so changing the root namespace or the file name
    ''' breaks the lookup unless this literal follows.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "DORVOLIO.C00151001_M2.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

#Region " Report Sections "


    ''' <summary>
    ''' Browsable(False) keeps the section out of the property grid, and the Hidden serialization
    ''' setting stops the designer from writing it into generated initialisation code; the same pair
    ''' is used on every accessor below.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property BLANK_HEADER() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The index alone decides which section is returned; the property name is only a
            ' label, so inserting a section before this one in the layout shifts every accessor
            ' below by one.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property COM_HEADER() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' COM_HEADER is whatever section sits second in the layout, immediately after
            ' BLANK_HEADER.
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property REP_NAME() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' REP_NAME reads position 2; code that formats or suppresses the report-name band goes
            ' through this index.
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PageHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' PageHeaderSection2 sits at position 3, so the numeric suffixes in these names do not
            ' give positions: Section2 is index 4 and Section5 is index 7.
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 4, the first of the four SectionN accessors, whose positions are always their
            ' suffix plus two.
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 7 is the last section this wrapper exposes, so eight sections (indexes 0 to
            ' 7) are expected in the loaded layout.
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property

#End Region

#Region " Parameter Fields "


    ''' <summary>
    ''' Parameter suffixes do not follow positions: the order is P25, then P1, P10 to P19, P2, P20
    ''' to P24, P26 to P29, P3, P30, P4 to P9, P31, and finally D3, D1, D2, D4, D5. Find a field's
    ''' index here rather than working it out from its name.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P25() As CrystalDecisions.Shared.IParameterField
        Get
            ' P25 is the first parameter field, index 0, ahead of P1.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P1() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 1; P1 comes second because P25 takes position 0.
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P10() As CrystalDecisions.Shared.IParameterField
        Get
            ' P10 directly follows P1 at index 2, and P11 to P19 then take indexes 3 to 11 in
            ' order.
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P11() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P12() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P13() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P14() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P15() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(7)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P16() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(8)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P17() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(9)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P18() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(10)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P19() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(11)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P2() As CrystalDecisions.Shared.IParameterField
        Get
            ' Worked example of the ordering: P2 is not index 2 but index 12, because P1 and P10
            ' to P19 come before it.
            Return Me.DataDefinition.ParameterFields(12)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P20() As CrystalDecisions.Shared.IParameterField
        Get
            ' P20 to P24 continue at indexes 13 to 17; P25 is skipped because it already sits at
            ' index 0.
            Return Me.DataDefinition.ParameterFields(13)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P21() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(14)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P22() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(15)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P23() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(16)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P24() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(17)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P26() As CrystalDecisions.Shared.IParameterField
        Get
            ' P26 resumes at index 18 once P24 has taken 17, and P27 to P29 follow at 19 to 21.
            Return Me.DataDefinition.ParameterFields(18)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P27() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(19)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P28() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(20)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P29() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(21)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P3() As CrystalDecisions.Shared.IParameterField
        Get
            ' P3 lands at index 22 and P30 right after it at 23, before P4.
            Return Me.DataDefinition.ParameterFields(22)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P30() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(23)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P4() As CrystalDecisions.Shared.IParameterField
        Get
            ' P4 to P9 take indexes 24 to 29, so for example Parameter_P9 reads
            ' ParameterFields(29).
            Return Me.DataDefinition.ParameterFields(24)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P5() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(25)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P6() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(26)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P7() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(27)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P8() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(28)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P9() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(29)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P31() As CrystalDecisions.Shared.IParameterField
        Get
            ' P31 is placed at index 30, after P9, and is the last of the P-prefixed fields.
            Return Me.DataDefinition.ParameterFields(30)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_D3() As CrystalDecisions.Shared.IParameterField
        Get
            ' The D-prefixed fields start here; D3 comes first at index 31, ahead of D1 and D2.
            Return Me.DataDefinition.ParameterFields(31)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_D1() As CrystalDecisions.Shared.IParameterField
        Get
            ' D1 reads index 32 and D2 reads index 33, each one slot later than D3.
            Return Me.DataDefinition.ParameterFields(32)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_D2() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(33)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_D4() As CrystalDecisions.Shared.IParameterField
        Get
            ' D4 and D5 return to suffix order at indexes 34 and 35.
            Return Me.DataDefinition.ParameterFields(34)
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_D5() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 35 is the highest one read, so the layout must define at least thirty-six
            ' parameter fields for every accessor here to resolve.
            Return Me.DataDefinition.ParameterFields(35)
        End Get
    End Property
#End Region

End Class

''' <summary>
''' Shows the toolbox icon stored as the "report.bmp" resource in the assembly that defines
''' CrystalDecisions.Shared.ExportOptions.
''' </summary>
<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedC00151001_M2
    Inherits System.ComponentModel.Component
    Implements ICachedReport

    ''' <summary>
    ''' Takes no arguments and holds no fields; every setting below is returned as a constant.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Always True, and the empty setter discards any assignment, so callers cannot turn caching
    ''' off through this property.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property


    ''' <summary>
    ''' Always False with a no-op setter, so ShareDBLogonInfo cannot be switched on through this
    ''' property.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property


    ''' <summary>
    ''' Returns the library's DEFAULT_TIMEOUT constant every time; assignments are dropped because
    ''' the setter does nothing.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
        End Set
    End Property


    ''' <summary>
    ''' Builds a brand-new C00151001_M2 on every call; nothing is reused or held by this component
    ''' between calls.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As C00151001_M2 = New C00151001_M2

        ' Copies this component's Site onto the report so the new instance belongs to the same
        ' container; this is Nothing when the component was created outside a designer.
        rpt.Site = Me.Site

        Return rpt
    End Function


    ''' <summary>
    ''' The local is never assigned, so every request returns Nothing whatever its contents.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        Return key
    End Function

End Class
