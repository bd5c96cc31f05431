Imports System.Globalization

''' <summary>
''' Month and year picker: the year between previous/next arrows above a 4 x 3 table of months.
''' Clicking a month selects it in the shown year and raises SelectedMonthChanged.
''' </summary>
Public Class MonthPicker
    Public Event SelectedMonthChanged As EventHandler
    Private _Year As Integer = Today.Year
    Private _SelectedYear As Integer = Today.Year
    Private _SelectedMonth As Integer = Today.Month

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        For M As Integer = 1 To 12
            Dim B As New Button With {.Dock = DockStyle.Fill, .Tag = M, .FlatStyle = FlatStyle.Flat, .Cursor = Cursors.Hand,
                                      .Text = DateTimeFormatInfo.CurrentInfo.GetAbbreviatedMonthName(M)}
            AddHandler B.Click, AddressOf MONTH_CLICK
            TBL.Controls.Add(B, (M - 1) Mod 4, (M - 1) \ 4)
        Next
        SHOW_YEAR()
    End Sub

    Public ReadOnly Property SelectedYear As Integer
        Get
            Return _SelectedYear
        End Get
    End Property

    Public ReadOnly Property SelectedMonth As Integer
        Get
            Return _SelectedMonth
        End Get
    End Property

    ''' <summary>
    ''' Full month name in the current culture, as Date.ToString("MMMM") writes it.
    ''' </summary>
    Public ReadOnly Property SelectedMonthName As String
        Get
            Return DateTimeFormatInfo.CurrentInfo.GetMonthName(_SelectedMonth)
        End Get
    End Property

    ''' <summary>
    ''' Shows _Year and marks the selected month when that year is the selected one.
    ''' </summary>
    Private Sub SHOW_YEAR()
        L_YEAR.Text = _Year.ToString
        For Each B As Button In TBL.Controls.OfType(Of Button)()
            Dim IsSelected As Boolean = (_Year = _SelectedYear And CInt(B.Tag) = _SelectedMonth)
            B.BackColor = If(IsSelected, Color.FromArgb(34, 43, 53), Color.White)
            B.ForeColor = If(IsSelected, Color.White, Color.FromArgb(34, 43, 53))
        Next
    End Sub

    Private Sub YEAR_CLICK(sender As Object, e As EventArgs) Handles B_PRE.Click, B_NEXT.Click
        _Year += If(sender Is B_NEXT, 1, -1)
        SHOW_YEAR()
    End Sub

    Private Sub MONTH_CLICK(sender As Object, e As EventArgs)
        _SelectedYear = _Year
        _SelectedMonth = CInt(DirectCast(sender, Button).Tag)
        SHOW_YEAR()
        RaiseEvent SelectedMonthChanged(Me, EventArgs.Empty)
    End Sub
End Class
