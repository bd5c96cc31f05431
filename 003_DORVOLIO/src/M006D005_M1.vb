''' <summary>
''' Typed wrapper over the embedded M006D005_M1.rpt. Its .rpt is not in the repository, so no section or
''' parameter accessors are generated; the viewer loads the report file by path instead.
''' </summary>
Public Class M006D005_M1
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Property ResourceName() As String
        Get
            Return "M006D005_M1.rpt"
        End Get
        Set(ByVal value As String)
            ' do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' do nothing
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            Return "DORVOLIO.M006D005_M1.rpt"
        End Get
        Set(ByVal value As String)
            ' do nothing
        End Set
    End Property
End Class
