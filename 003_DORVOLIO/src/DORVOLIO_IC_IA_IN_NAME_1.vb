' Gives typed access to an embedded .rpt report through the CrystalDecisions ReportClass base.
' ResourceName and FullResourceName name the file to load. The read-only accessors return that
' report's sections and parameter fields by fixed position. There are 26 section accessors mapped
' in declaration order onto ReportDefinition.Sections indexes 0 through 25, and 17 parameter
' accessors mapped onto DataDefinition.ParameterFields indexes 0 through 16. Because every index
' is hard-coded, the order of sections and parameters in the .rpt must stay as listed here.
' Inserting, removing or reordering one in the designer shifts which object each property returns,
' or leaves the last accessors indexing past the end.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
''' <summary>
''' Inheriting ReportClass supplies ReportDefinition and DataDefinition, which the accessors below
''' read on each call instead of holding any Section or parameter object in a field.
''' </summary>
Public Class DORVOLIO_IC_IA_IN_NAME_1
    Inherits ReportClass
    Public Overrides Property ResourceName() As String
        Get
            ' Fixed to the bare .rpt file name, and the setter discards any value, so it always
            ' reads this string.
            Return "DORVOLIO_IC_IA_IN_NAME_1.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property
    
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' Always reads True and ignores assignments, like the other overridden properties
            ' here.
            Return True
        End Get
        Set
            'do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' The enclosing namespace plus ResourceName. Keep the "DORVOLIO." part equal to the namespace
    ''' and the rest equal to ResourceName, or this name no longer points at the embedded file.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            ' Both strings are literals, so renaming the .rpt means editing this one and
            ' ResourceName by hand.
            Return "DORVOLIO.DORVOLIO_IC_IA_IN_NAME_1.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Browsable(false) keeps the property out of the designer's property grid, and Hidden stops
    ''' the designer from serializing it. The same pair sits on every accessor below, since each
    ''' returns a live object from the loaded definition rather than a settable value.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_NONE() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 0, the first section of the definition, read at call time so it reflects the
            ' report currently loaded.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_LOGO_1() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 1, and from here indexes rise by one per property in the order declared.
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_LOGO_2() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 2, the last of the indexes whose values match a trailing name digit only by
            ' coincidence.
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_LETTER_HEAD() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 3.
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_SPACE_1() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 4, while H_SPACE_2 sits at 9, so names sharing a prefix are not adjacent.
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_TYPE_1() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 5, with H_TYPE_2 three positions later at 8.
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ReportHeaderSection1() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 6.
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property REP_NAME() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 7, between the two H_TYPE sections.
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_TYPE_2() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 8.
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property H_SPACE_2() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 9.
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property PageHeaderSection2() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 10, so the trailing digit in generic names like this one does not give the
            ' position.
            Return Me.ReportDefinition.Sections(10)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section2() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 11, so Section2 is not Sections(2), which is H_LOGO_2.
            Return Me.ReportDefinition.Sections(11)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section3() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 12.
            Return Me.ReportDefinition.Sections(12)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property DetailSection2() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 13.
            Return Me.ReportDefinition.Sections(13)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section4() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 14, so Section4 follows DetailSection2 rather than coming straight after
            ' Section3.
            Return Me.ReportDefinition.Sections(14)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_5() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 15, from which SIGN and EMP sections alternate with their numbers counting
            ' down from 5 to 1.
            Return Me.ReportDefinition.Sections(15)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_5() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 16, directly after SIGN_5.
            Return Me.ReportDefinition.Sections(16)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_4() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 17.
            Return Me.ReportDefinition.Sections(17)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_4() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 18.
            Return Me.ReportDefinition.Sections(18)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_3() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 19.
            Return Me.ReportDefinition.Sections(19)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_3() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 20.
            Return Me.ReportDefinition.Sections(20)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_2() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 21.
            Return Me.ReportDefinition.Sections(21)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_2() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 22.
            Return Me.ReportDefinition.Sections(22)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property SIGN_1() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 23, the highest index among the SIGN sections.
            Return Me.ReportDefinition.Sections(23)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property EMP_1() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' For n from 1 to 5, SIGN_n sits at 25 - 2n and EMP_n at 26 - 2n, so EMP_1 is 26 - 2 =
            ' 24 and SIGN_5 is 25 - 10 = 15.
            Return Me.ReportDefinition.Sections(24)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section5() As  _
            CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 25 is the last section accessor, and a definition with fewer than 26 sections
            ' leaves it pointing past the end.
            Return Me.ReportDefinition.Sections(25)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P1() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Parameters are read by position, not by name, so Parameter_Pn is always
            ' ParameterFields(n - 1), which makes this one index 0.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P2() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 1, one less than the 2 in the name.
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P3() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 2.
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P4() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 3.
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P5() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 4.
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P6() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 5.
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P7() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 6.
            Return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P8() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 7.
            Return Me.DataDefinition.ParameterFields(7)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P9() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 8.
            Return Me.DataDefinition.ParameterFields(8)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P10() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 9, where the name gains a second digit but the rule n - 1 still holds: 10 - 1
            ' = 9.
            Return Me.DataDefinition.ParameterFields(9)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P11() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 10.
            Return Me.DataDefinition.ParameterFields(10)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P12() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 11.
            Return Me.DataDefinition.ParameterFields(11)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P13() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 12.
            Return Me.DataDefinition.ParameterFields(12)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P14() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 13.
            Return Me.DataDefinition.ParameterFields(13)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P15() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 14.
            Return Me.DataDefinition.ParameterFields(14)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P16() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 15.
            Return Me.DataDefinition.ParameterFields(15)
        End Get
    End Property
    
    <Browsable(false),  _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_P17() As  _
            CrystalDecisions.Shared.IParameterField
        Get
            ' Index 16 is the last parameter accessor, so a report declaring more than 17
            ' parameters has extra fields reachable only through DataDefinition directly.
            Return Me.DataDefinition.ParameterFields(16)
        End Get
    End Property
    
End Class
