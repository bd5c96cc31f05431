Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports CustomClass.CustomModule
Partial Public Class CrystalView
    Inherits Form

    Private RepDoc As ReportDocument
    ' The parameter names the report was shown with, in the order of Value.
    Private RepNames As String() = {}

    ''' <summary>The viewer under the name MT_ITE_BAR uses for it.</summary>
    Friend ReadOnly Property CRV As CrystalReportViewer
        Get
            Return ReportViewer
        End Get
    End Property

    ''' <summary>
    ''' Loads the report file at Path, gives it the company database and the values Names(i) =
    ''' Values(i), and shows it in Viewer, which reads its rows. A missing file or a query that fails
    ''' throws, which the caller shows as ERR_CrystalView.
    ''' </summary>
    Private Sub AddParameter(ByVal Viewer As CrystalReportViewer, ByVal Doc As ReportDocument, ByVal Path As String, ByVal Values As ArrayList, ByVal Names As String())
        Doc.Load(Path.Replace("\"c, IO.Path.DirectorySeparatorChar))
        RepNames = Names
        Doc.ConnectionString = CompanyConString()
        For i As Integer = 0 To Names.Length - 1
            Doc.SetParameterValue(Names(i), If(i < Values.Count, Values(i), Nothing))
        Next
        Viewer.ReportSource = Doc
    End Sub

    ''' <summary>
    ''' The parameters this report is shown with, as one pair of a name list and a value list, each a
    ''' copy, for a drill-down window to change and show.
    ''' </summary>
    Public Function ViewerParam() As Dictionary(Of List(Of String), ArrayList)
        Return New Dictionary(Of List(Of String), ArrayList) From {{New List(Of String)(RepNames), New ArrayList(Value)}}
    End Function

    ''' <summary>Closes a viewer whose report could not be shown, once its Load has ended.</summary>
    Private Sub onSelver()
        Close()
    End Sub
End Class
