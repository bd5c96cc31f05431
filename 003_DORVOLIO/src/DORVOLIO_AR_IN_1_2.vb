' Exposes the DORVOLIO_AR_IN_1_2 Crystal report as a typed ReportClass. Fixed overrides name the
' embedded .rpt resource, and read-only properties reach section positions 0 to 25 and parameter
' positions 0 to 18 directly. Each getter reads ReportDefinition.Sections or
' DataDefinition.ParameterFields at the moment it is called, so this class stores nothing and
' always reflects the currently loaded definition. Because the positions are hard-coded, the class
' stays correct only while the .rpt keeps the same order and number of sections and parameters.
' CachedDORVOLIO_AR_IN_1_2 creates the instances.
Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel
''' <summary>
''' ReportClass provides the ReportDefinition and DataDefinition that every property here reads, and
''' the resource-name overrides tie this class to one particular .rpt file.
''' </summary>
Public Class DORVOLIO_AR_IN_1_2
    Inherits ReportClass
    
    ''' <summary>
    ''' Does no work beyond the base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Must match the file name of the embedded .rpt, and the empty setter drops any assignment, so
    ''' the getter keeps returning the literal.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "DORVOLIO_AR_IN_1_2.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Fixed at true like the other overrides, and the setter discards assignments, so the value
    ''' cannot be switched off at run time.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return true
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Uses the same file name as ResourceName with the DORVOLIO. prefix added, giving the
    ''' qualified name of the embedded .rpt, so renaming the file or that prefix means changing both
    ''' literals together.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "DORVOLIO.DORVOLIO_AR_IN_1_2.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' DesignerSerializationVisibility.Hidden keeps the forms designer from writing this value into
    ''' form code, and Browsable(false) hides it from the Properties grid; every section and
    ''' parameter property below carries the same pair because each is a run-time view of the loaded
    ''' report, not a setting to persist.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property H_NONE() As Section
        Get
            ' Position 0 is the first entry of Sections, and because every getter uses a literal
            ' index, inserting, deleting or reordering a section in the .rpt shifts the later
            ' positions so these names return a different section without any error.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property H_LOGO_1() As Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property H_LOGO_2() As Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property H_SPACE_1() As Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property H_TYPE_1() As Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
    
    ''' <summary>
    ''' Position 5, and the properties run from 0 to 25 in one unbroken sequence, so any section
    ''' property's index can be checked against its place in this list.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property ReportHeaderSection1() As Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property REP_NAME() As Section
        Get
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property H_TYPE_2() As Section
        Get
            ' Position 7, while H_TYPE_1 is at 4, so ReportHeaderSection1 and REP_NAME lie between
            ' the two H_TYPE sections.
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property H_SPACE_2() As Section
        Get
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property PageHeaderSection2() As Section
        Get
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property
    
    ''' <summary>
    ''' Position 10, followed by Section3 at 11, so the numeric suffixes in these names do not equal
    ''' their indexes and the literal index, not the name, decides which section is returned.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Section2() As Section
        Get
            Return Me.ReportDefinition.Sections(10)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Section3() As Section
        Get
            Return Me.ReportDefinition.Sections(11)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property DetailSection2() As Section
        Get
            Return Me.ReportDefinition.Sections(12)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Section4() As Section
        Get
            Return Me.ReportDefinition.Sections(13)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property ReportFooterSection8() As Section
        Get
            ' Position 14 sits directly before the SIGN/EMP run, which occupies positions 15
            ' through 24.
            Return Me.ReportDefinition.Sections(14)
        End Get
    End Property
    
    ''' <summary>
    ''' From here to EMP_1, SIGN and EMP properties alternate with their suffix counting down as the
    ''' index counts up: SIGN_k is at 25 minus 2k and EMP_k at 26 minus 2k, so SIGN_5 is 15, EMP_5
    ''' is 16, and at the end SIGN_1 is 23 and EMP_1 is 24.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property SIGN_5() As Section
        Get
            Return Me.ReportDefinition.Sections(15)
        End Get
    End Property
    
    ''' <summary>
    ''' Always the position right after SIGN_5, so each SIGN/EMP pair must stay adjacent in the .rpt
    ''' or both formulas stop holding.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property EMP_5() As Section
        Get
            Return Me.ReportDefinition.Sections(16)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property SIGN_4() As Section
        Get
            Return Me.ReportDefinition.Sections(17)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property EMP_4() As Section
        Get
            Return Me.ReportDefinition.Sections(18)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property SIGN_3() As Section
        Get
            Return Me.ReportDefinition.Sections(19)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property EMP_3() As Section
        Get
            Return Me.ReportDefinition.Sections(20)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property SIGN_2() As Section
        Get
            Return Me.ReportDefinition.Sections(21)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property EMP_2() As Section
        Get
            Return Me.ReportDefinition.Sections(22)
        End Get
    End Property
    
    ''' <summary>
    ''' Checking the formula with k = 1 gives 25 minus 2 = 23 here and 26 minus 2 = 24 for EMP_1
    ''' below.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property SIGN_1() As Section
        Get
            Return Me.ReportDefinition.Sections(23)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property EMP_1() As Section
        Get
            Return Me.ReportDefinition.Sections(24)
        End Get
    End Property
    
    ''' <summary>
    ''' Position 25 is the highest section index used, so a report definition with fewer than 26
    ''' sections has no entry here for the lookup to return.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Section5() As Section
        Get
            Return Me.ReportDefinition.Sections(25)
        End Get
    End Property
    
    ''' <summary>
    ''' Parameter properties index DataDefinition.ParameterFields, a collection separate from
    ''' Sections, and their names count from 1 while the collection counts from 0, so Parameter_Pn
    ''' reads position n minus 1, for example Parameter_P10 reads index 9.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P1() As IParameterField
        Get
            ' Like the section indexes, these positions follow the parameter order in the .rpt, so
            ' adding or removing a parameter there shifts every later Parameter_Pn.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P2() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P3() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P4() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P5() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P6() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P7() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P8() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(7)
        End Get
    End Property
    
    ''' <summary>
    ''' Index 8, and P1 to P19 fill positions 0 to 18 with no gaps.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P9() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(8)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P10() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(9)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P11() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(10)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P12() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(11)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P13() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(12)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P14() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(13)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P15() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(14)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P16() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(15)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P17() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(16)
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P18() As IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(17)
        End Get
    End Property
    
    ''' <summary>
    ''' Parameter_P19 is the last accessor and reads index 18, so the code needs the report to
    ''' define at least 19 parameters, and any beyond that can be reached only through
    ''' DataDefinition.ParameterFields directly.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),  _
     System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property Parameter_P19() As IParameterField
        Get
            ' No bounds check is made, and the literal index is passed straight to the collection.
            Return Me.DataDefinition.ParameterFields(18)
        End Get
    End Property
    
End Class
