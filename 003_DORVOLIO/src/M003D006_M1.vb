Imports System
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

''' <summary>
''' Report class for the M003D006_M1 layout. Sections and parameters are reached only by position,
''' so this class and the layout must keep the same order.
''' </summary>
Public Class M003D006_M1
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            ' This name is fixed. Assigning to the property has no effect.
            Return "M003D006_M1.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            ' Always True. The setter ignores assignments.
            Return True
        End Get
        Set
            'do nothing
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            ' The namespace and the file name together form this name. If the .rpt file or the DORVOLIO
            ' namespace is renamed, this name and ResourceName must change with it. The setter
            ' discards any value.
            Return "DORVOLIO.M003D006_M1.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property

    '''<summary>
    '''Returns the BLANK_HEADER section
    '''</summary>    
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public ReadOnly Property BLANK_HEADER() As Section
        Get
            ' Sections are taken by position in the layout. Moving or deleting a section there
            ' silently changes what every accessor below returns. A layout with fewer than nine
            ' sections fails on the last ones.
            Return ReportDefinition.Sections(0)
        End Get
    End Property

    '''<summary>
    '''Returns the COM_HEADER section
    '''</summary>    
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property COM_HEADER() As Section
        Get
            Return ReportDefinition.Sections(1)
        End Get
    End Property

    '''<summary>
    '''Returns the REP_NAME section
    '''</summary>    
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property REP_NAME() As Section
        Get
            Return ReportDefinition.Sections(2)
        End Get
    End Property

    '''<summary>
    '''Returns the ReportHeaderSection1 section
    '''</summary>    
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportHeaderSection1() As Section
        Get
            Return ReportDefinition.Sections(3)
        End Get
    End Property

    '''<summary>
    '''Returns the PageHeaderSection2 section
    '''</summary>    
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PageHeaderSection2() As Section
        Get
            Return ReportDefinition.Sections(4)
        End Get
    End Property

    '''<summary>
    '''Returns the Section2 section
    '''</summary>    
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As Section
        Get
            Return ReportDefinition.Sections(5)
        End Get
    End Property

    '''<summary>
    '''Returns the Section3 section
    '''</summary>    
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As Section
        Get
            Return ReportDefinition.Sections(6)
        End Get
    End Property

    '''<summary>
    '''Returns the Section4 section
    '''</summary>    
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As Section
        Get
            Return ReportDefinition.Sections(7)
        End Get
    End Property

    '''<summary>
    '''Returns the Section5 section
    '''</summary>    
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As Section
        Get
            Return ReportDefinition.Sections(8)
        End Get
    End Property

    '''<summary>
    '''Returns the "?P1" parameter object.
    '''</summary>    
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public ReadOnly Property Parameter_P1() As IParameterField
        Get
            ' Parameters are taken by position, not by name, so this returns whichever field comes
            ' first in the layout's parameter list.
            Return DataDefinition.ParameterFields(0)
        End Get
    End Property

    '''<summary>
    '''Returns the "?P2" parameter object.
    '''</summary>    
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public ReadOnly Property Parameter_P2() As IParameterField
        Get
            Return DataDefinition.ParameterFields(1)
        End Get
    End Property

    '''<summary>
    '''Returns the "?P3" parameter object.
    '''</summary>    
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public ReadOnly Property Parameter_P3() As IParameterField
        Get
            Return DataDefinition.ParameterFields(2)
        End Get
    End Property

    '''<summary>
    '''Returns the "?P4" parameter object.
    '''</summary>    
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public ReadOnly Property Parameter_P4() As IParameterField
        Get
            Return DataDefinition.ParameterFields(3)
        End Get
    End Property

    '''<summary>
    '''Returns the "?P5" parameter object.
    '''</summary>    
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public ReadOnly Property Parameter_P5() As IParameterField
        Get
            Return DataDefinition.ParameterFields(4)
        End Get
    End Property

    '''<summary>
    '''Returns the "?D1" parameter object.
    '''</summary>    
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public ReadOnly Property Parameter_D1() As IParameterField
        Get
            ' D1 sits at position 5, directly after P5, and D5 ends the list at 9. There is no P6,
            ' P7 or P8 here. Adding, removing or reordering parameters in the layout shifts every
            ' accessor from that point on.
            Return DataDefinition.ParameterFields(5)
        End Get
    End Property

    '''<summary>
    '''Returns the "?D2" parameter object.
    '''</summary>    
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public ReadOnly Property Parameter_D2() As IParameterField
        Get
            Return DataDefinition.ParameterFields(6)
        End Get
    End Property

    '''<summary>
    '''Returns the "?D3" parameter object.
    '''</summary>    
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public ReadOnly Property Parameter_D3() As IParameterField
        Get
            Return DataDefinition.ParameterFields(7)
        End Get
    End Property

    '''<summary>
    '''Returns the "?D4" parameter object.
    '''</summary>    
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public ReadOnly Property Parameter_D4() As IParameterField
        Get
            Return DataDefinition.ParameterFields(8)
        End Get
    End Property

    '''<summary>
    '''Returns the "?D5" parameter object.
    '''</summary>    
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public ReadOnly Property Parameter_D5() As IParameterField
        Get
            Return DataDefinition.ParameterFields(9)
        End Get
    End Property


End Class


''' <summary>
''' The toolbox icon is report.bmp, taken from the assembly that holds ExportOptions.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedM003D006_M1
    Inherits Component
    Implements ICachedReport

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Always True, and the setter discards assignments, so caching can't be switched off on an
    ''' instance.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set
        End Set
    End Property

    ''' <summary>
    ''' Always False, so cached copies never report shared database logon information. Setting the
    ''' property does nothing.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            ' The timeout is always the default constant. Assigned values are ignored.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
        End Set
    End Property

    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        ' Each call builds a new report, so no two callers of this method share one instance.
        Dim rpt As M003D006_M1 = New M003D006_M1
        ' The component's Site is passed on, so the new report sits in the same container as this
        ' component.
        rpt.Site = Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' Nothing supplies no custom key, and the request is never consulted.
        Dim key As String = Nothing
        Return key
    End Function

End Class
