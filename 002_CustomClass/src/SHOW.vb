''' <summary>
''' The lookup list of DIALOG hosted inside the caller's form under the edited cell or box
''' (TopLevel False). The list is filled when the form is shown, so callers read DGV.RowCount right
''' after Show; they attach their own handlers to the grid "dgv" (double-click, Enter), to B_ADD and
''' to FormClosing, and find the list again by its Name "SHOW".
''' </summary>
Public Class SHOW

    Public ReadOnly Property Pro_Param As New List(Of Object)
    ''' <summary>The procedure; with Pro_DT it holds the current value, whose row is preselected.</summary>
    Public Property Pro_ProcedureName As String = ""
    Public Property Pro_AddNew As Boolean
    Public Property Pro_AllStatus As Boolean
    ''' <summary>Fixed choices shown instead of a procedure's result.</summary>
    Public Property Pro_DT As DataTable
    ''' <summary>The caller's own marker of the field this list serves.</summary>
    Public CTRL As Object

    Private WithEvents SearchBox As TextBox
    Private Loaded As Boolean

    ''' <summary>The edited box; its text is the search text (P1) while the list is open.</summary>
    Public Property Pro_TextBox As TextBox
        Get
            Return SearchBox
        End Get
        Set(value As TextBox)
            SearchBox = value
        End Set
    End Property

    Private Sub SHOW_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        B_ADD.Visible = Pro_AddNew
        Try
            If Pro_DT IsNot Nothing Then
                dgv.DataSource = Pro_DT
                dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)
                Dim Current As DataGridViewRow = (From R As DataGridViewRow In dgv.Rows Where NullOK(R.Cells(0).Value) = Pro_ProcedureName).FirstOrDefault
                If Current IsNot Nothing Then DIALOG.SelectRow(dgv, Current.Index) Else If dgv.RowCount > 0 Then DIALOG.SelectRow(dgv, 0)
            Else
                Load_Data(Pro_Param)
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
        Loaded = True
    End Sub

    Sub Load_Data(Values As List(Of Object))
        dgv.DataSource = DIALOG.LoadList(Pro_ProcedureName, Values, Pro_AllStatus)
        dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)
        If dgv.RowCount > 0 Then DIALOG.SelectRow(dgv, 0)
    End Sub

    Private Sub SearchBox_TextChanged(sender As Object, e As EventArgs) Handles SearchBox.TextChanged
        ' Only typing counts: the caller writing the picked value must not reload the list it reads.
        If Not Loaded OrElse Not SearchBox.Focused OrElse Pro_DT IsNot Nothing OrElse Pro_Param.Count = 0 Then Exit Sub
        Dim Values As New List(Of Object)(Pro_Param)
        Values(0) = SearchBox.Text.Trim
        Try
            Load_Data(Values)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub

    Private Sub dgv_KeyDown(sender As Object, e As KeyEventArgs) Handles dgv.KeyDown
        If e.KeyCode = Keys.Escape Then Close()
    End Sub

    Private Sub SHOW_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The grid's editing box is reused for other cells, so it stops feeding this list.
        SearchBox = Nothing
    End Sub

End Class
