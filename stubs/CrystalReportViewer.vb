' Stand-in for SAP Crystal Reports' Windows Forms viewer (CrystalDecisions.Windows.Forms,
' CrystalReportViewer), which 013_Reports' CrystalView puts on its form. It is a real control:
' it shows its ReportSource (a ReportDocument): the report's title and its rows in read-only
' grids, one per result table from top to bottom on a page that scrolls; a double-click on a row
' raises DoubleClickPage with that row's fields.

Imports CrystalDecisions.CrystalReports.Engine

Namespace CrystalDecisions.Windows.Forms

    Public Enum ToolPanelViewType
        None = 0
    End Enum

    Public Delegate Sub PageMouseEventHandler(ByVal sender As Object, ByVal e As PageMouseEventArgs)

    ''' <summary>A report field on the page: its name and the text shown.</summary>
    Public Class ObjectInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property Text As String
        Public Sub New(ByVal name As String, ByVal text As String)
            _Name = name
            _Text = text
        End Sub
    End Class

    ''' <summary>A double-click on the page: the clicked field and every field of its row.</summary>
    Public Class PageMouseEventArgs
        Inherits EventArgs
        Public ReadOnly Property ObjectInfo As ObjectInfo
        Public ReadOnly Property ObjectInfos As ObjectInfo()
        Public Sub New(ByVal objectInfo As ObjectInfo, ByVal objectInfos As ObjectInfo())
            _ObjectInfo = objectInfo
            _ObjectInfos = objectInfos
        End Sub
    End Class

    Public Class CrystalReportViewer
        Inherits UserControl

        Private ReadOnly Page As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.White}
        Private ReadOnly Title As New Label With {.Dock = DockStyle.Top, .Height = 32, .TextAlign = ContentAlignment.MiddleLeft,
            .Font = New Font(SystemFonts.DefaultFont.FontFamily, 12, FontStyle.Bold)}
        Private _ReportSource As Object

        Public Property ToolPanelView As ToolPanelViewType
        Public Event DoubleClickPage As PageMouseEventHandler

        Public Sub New()
            Controls.Add(Page)
            Controls.Add(Title)
        End Sub

        ''' <summary>The report shown; setting it shows its rows again.</summary>
        Public Property ReportSource As Object
            Get
                Return _ReportSource
            End Get
            Set(ByVal value As Object)
                _ReportSource = value
                ShowReport()
            End Set
        End Property

        ''' <summary>
        ''' The cursor waits while the report reads its rows and returns once the window has shown
        ''' them (after the messages already queued), so CursorChanged tells when it is done. A
        ''' report that cannot read its rows throws to the one who set ReportSource.
        ''' </summary>
        Private Sub ShowReport()
            Cursor = Cursors.WaitCursor
            Try
                Page.Controls.Clear()
                Dim doc As ReportDocument = TryCast(_ReportSource, ReportDocument)
                Title.Text = If(doc Is Nothing, "", doc.Title)
                If doc Is Nothing Then Return
                ' Docked controls stack from the last added, so the tables go in from the last one.
                For Each table As DataTable In doc.GetData().Tables.Cast(Of DataTable).Reverse()
                    Dim grid As New DataGridView With {.Dock = DockStyle.Top, .DataSource = table, .ReadOnly = True,
                        .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .BackgroundColor = Color.White,
                        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells, .ScrollBars = ScrollBars.Horizontal}
                    grid.Height = grid.ColumnHeadersHeight + table.Rows.Count * grid.RowTemplate.Height + SystemInformation.HorizontalScrollBarHeight + 4
                    AddHandler grid.CellDoubleClick, AddressOf Grid_CellDoubleClick
                    Page.Controls.Add(grid)
                    Page.Controls.Add(New Panel With {.Dock = DockStyle.Top, .Height = 8})
                Next
            Finally
                If IsHandleCreated Then BeginInvoke(New MethodInvoker(Sub() Cursor = Cursors.Default)) Else Cursor = Cursors.Default
            End Try
        End Sub

        Private Sub Grid_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 Then Return
            Dim row As DataGridViewRow = DirectCast(sender, DataGridView).Rows(e.RowIndex)
            Dim infos As ObjectInfo() = row.Cells.Cast(Of DataGridViewCell)().
                Select(Function(c) New ObjectInfo(c.OwningColumn.Name, Convert.ToString(c.FormattedValue))).ToArray()
            RaiseEvent DoubleClickPage(Me, New PageMouseEventArgs(If(e.ColumnIndex >= 0, infos(e.ColumnIndex), Nothing), infos))
        End Sub
    End Class

End Namespace
