''' <summary>
''' Modal lookup list. The caller names the stored procedure (Pro_ProcedureName) and adds its
''' values in order (Pro_Param: value i is sent as P(i+1), P1 being the search text), then reads
''' the chosen row from dgv.SelectedRows(0) when ShowDialog returns OK. Yes means the Add New
''' button (shown when Pro_AddNew) was pressed instead.
''' </summary>
Public Class DIALOG

    Public ReadOnly Property Pro_Param As New List(Of Object)
    Public Property Pro_ProcedureName As String = ""
    Public Property Pro_AddNew As Boolean
    ''' <summary>Lists inactive records too: a "TRUE" (active only) P2 is sent as "FALSE".</summary>
    Public Property Pro_AllStatus As Boolean
    ''' <summary>Keeps only the employee linked to the user UID (dorvolio_user.var_empid), if any.</summary>
    Public Property UserLinkEmployee As Boolean

    Private Searching As Boolean

    ''' <summary>
    ''' Result set 0 of procedure Name called with Values as P1, P2, ... (with AllStatus a "TRUE"
    ''' P2 becomes "FALSE"). With LinkEmployee only rows whose column 0 is the employee linked to UID
    ''' are kept. SHOW fills its list the same way.
    ''' </summary>
    Friend Shared Function LoadList(Name As String, Values As List(Of Object), AllStatus As Boolean, Optional LinkEmployee As Boolean = False) As DataTable
        Dim Args As New List(Of Object)
        For i As Integer = 0 To Values.Count - 1
            Dim V As Object = Values(i)
            If AllStatus AndAlso i = 1 AndAlso NullOK(V).ToUpper = "TRUE" Then V = "FALSE"
            Args.Add("P" & (i + 1))
            Args.Add(V)
        Next
        Dim DT As DataTable = GetProcedure(Name, Args.ToArray).Tables(0)
        If LinkEmployee AndAlso DT.Columns.Count > 0 Then
            Dim Linked As List(Of String) = (From R As DataRow In GetTable("dorvolio_user", "var_empid", Nothing, {"var_id", "=", UID, "AND", "COALESCE(var_empid, '')", "<>", ""}).Rows Select NullOK(R(0))).ToList
            ' A user linked to no employee is not limited.
            If Linked.Count > 0 Then
                For Each R As DataRow In DT.Select()
                    If Not Linked.Contains(NullOK(R(0))) Then R.Delete()
                Next
                DT.AcceptChanges()
            End If
        End If
        Return DT
    End Function

    Private Sub DIALOG_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        B_ADD.Visible = Pro_AddNew
        ' The search box is P1; a procedure without parameters has nothing to search by.
        Searching = True
        T_SEARCH.Text = If(Pro_Param.Count > 0, NullOK(Pro_Param(0)).Trim, "")
        T_SEARCH.Enabled = Pro_Param.Count > 0
        Searching = False
        Try
            Load_Data()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
            DialogResult = DialogResult.Cancel
            Exit Sub
        End Try
        ' Nothing found closes the list with a notice; a single row is picked without asking.
        Select Case dgv.RowCount
            Case 0
                Loading_Message(MSG_TYPE.WARN, MSG_KEY.NO_DATA)
                DialogResult = DialogResult.Cancel
            Case 1
                Pick()
        End Select
    End Sub

    Sub Load_Data()
        Dim Values As New List(Of Object)(Pro_Param)
        If Values.Count > 0 Then Values(0) = T_SEARCH.Text.Trim
        dgv.DataSource = LoadList(Pro_ProcedureName, Values, Pro_AllStatus, UserLinkEmployee)
        dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)
        If dgv.RowCount > 0 Then SelectRow(dgv, 0)
    End Sub

    ''' <summary>
    ''' Makes row Index the current and only selected row of Grid. (Mono's GetFirstColumn gives a
    ''' column of an earlier binding, so the arrows moved the selection but not the row Return picks.)
    ''' </summary>
    Friend Shared Sub SelectRow(Grid As DataGridView, Index As Integer)
        Grid.ClearSelection()
        Dim Col As DataGridViewColumn = Grid.Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(C) C.Visible)
        If Col IsNot Nothing Then Grid.CurrentCell = Grid.Rows(Index).Cells(Col.Index)
        Grid.ClearSelection()
        Grid.Rows(Index).Selected = True
    End Sub

    ''' <summary>Closes with OK on row Index (the current row by default), then dgv.SelectedRows(0).</summary>
    Sub Pick(Optional Index As Integer = -1)
        If Index < 0 AndAlso dgv.CurrentRow IsNot Nothing Then Index = dgv.CurrentRow.Index
        If Index < 0 Then Exit Sub
        SelectRow(dgv, Index)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub T_SEARCH_TextChanged(sender As Object, e As EventArgs) Handles T_SEARCH.TextChanged
        If Searching Then Exit Sub
        Try
            Load_Data()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub

    Private Sub T_SEARCH_KeyDown(sender As Object, e As KeyEventArgs) Handles T_SEARCH.KeyDown
        ' Arrow keys move through the list while the search text keeps the focus.
        If dgv.RowCount = 0 OrElse (e.KeyCode <> Keys.Down AndAlso e.KeyCode <> Keys.Up) Then Exit Sub
        Dim i As Integer = If(dgv.CurrentRow Is Nothing, 0, dgv.CurrentRow.Index + If(e.KeyCode = Keys.Down, 1, -1))
        SelectRow(dgv, Math.Max(0, Math.Min(dgv.RowCount - 1, i)))
        e.Handled = True
    End Sub

    ''' <summary>Enter picks the current row before the grid could move on to the next one.</summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If keyData = Keys.Enter AndAlso (dgv.Focused OrElse T_SEARCH.Focused) Then
            Pick()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub dgv_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellDoubleClick
        If e.RowIndex >= 0 Then Pick(e.RowIndex)
    End Sub

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        Pick()
    End Sub

    Private Sub B_ADD_Click(sender As Object, e As EventArgs) Handles B_ADD.Click
        DialogResult = DialogResult.Yes
    End Sub

End Class
