''' <summary>
''' Post Transaction: lists the Open documents of a module (or of all) dated within a range, and
''' posts the ticked ones through each module's posting procedure, with the checks and values the
''' document's own Post uses (post right, locked period, negative stock, P3... as passed there).
''' </summary>
Public Class POST

    ''' <summary>
    ''' Module code, document name of the messages, the values after P1 (id) and P2 (UID) of its
    ''' DORVOLIO_PRO_POST_..._1, and whether its Post checks stock first (SysNegativeMsg).
    ''' </summary>
    Private ReadOnly Modules As Object(,) = {
        {"AP-IN", "purchase", "-1,-1,-1,-1,-1", False},
        {"AP-RET", "purchase return", "-1,-1,-1,-1,-1", True},
        {"AP-DN", "debit note", "-1,-1,-1,-1,-1", True},
        {"AP-PY", "payment", "-1,-1", False},
        {"AP-RF", "receive refund", "-1,-1,0", False},
        {"AR-IN", "sales", "-1,-1,-1,-1", True},
        {"AR-RET", "sales return", "-1,-1,-1,-1,-1", False},
        {"AR-CN", "credit note", "-1,-1,-1,-1,-1", False},
        {"AR-PY", "receipt", "-1,-1", False},
        {"AR-RF", "pay refund", "-1,-1,1", False},
        {"IC-TF", "inventory transfer", "-1,-1,-1", True},
        {"IC-IU", "inventory usage", "-1,-1,-1", True},
        {"IC-ICUOM", "inventory UOM conversion", "-1,-1,-1,-1", True},
        {"IC-IP", "inventory production", "-1,-1,-1,-1", True},
        {"IC-IA", "inventory adjustment", "-1,-1,-1,-1", True},
        {"CB-CAR", "cash advance request", "-1", False},
        {"CB-CAC", "cash advance clearance", "-1", False},
        {"GL-JE", "journal entry", "-1", False}}

    ''' <summary>Document table of a module code, e.g. AP-IN: dorvolio_ap_in.</summary>
    Private Shared Function TableOf(Code As String) As String
        Return "dorvolio_" & Code.Replace("-", "_").ToLower
    End Function

    ''' <summary>Posting procedure of a module code; both refunds post through the one of dorvolio refunds.</summary>
    Private Shared Function ProcedureOf(Code As String) As String
        Return "DORVOLIO_PRO_POST_" & If(Code.EndsWith("-RF"), "REFUND", Code.Replace("-", "_")) & "_1"
    End Function

    Private Function ModuleIndex(Code As String) As Integer
        For i As Integer = 0 To Modules.GetLength(0) - 1
            If CStr(Modules(i, 0)) = Code Then Return i
        Next
        Return -1
    End Function

    Private Sub POST_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Top = 0
        C_MOD.Items.Add("All")
        For i As Integer = 0 To Modules.GetLength(0) - 1
            C_MOD.Items.Add(Modules(i, 0))
        Next
        C_MOD.SelectedIndex = 0
        D_FROM.Value = New Date(Today.Year, Today.Month, 1)
        D_TO.Value = Today
        Try
            Load_Data()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.SYSTEM, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The Open documents of the chosen module, or of every module whose table the company database
    ''' has, dated from D_FROM to D_TO, by module, date and number.
    ''' </summary>
    Public Sub Load_Data()
        DGV.Rows.Clear()
        Dim Db As String = New MySql.Data.MySqlClient.MySqlConnectionStringBuilder(CompanyConString()).Database
        Dim Cols As List(Of String) = GetTable("information_schema.columns", "LOWER(CONCAT(table_name, '.', column_name))", Nothing, {"table_schema", "=", Db}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) NullOK(R(0))).ToList
        For i As Integer = 0 To Modules.GetLength(0) - 1
            Dim Code As String = CStr(Modules(i, 0)), Tbl As String = TableOf(Code)
            If C_MOD.SelectedIndex > 0 AndAlso C_MOD.Text <> Code Then Continue For
            If Not Cols.Contains(Tbl & ".var_status") OrElse Not Cols.Contains(Tbl & ".dat_date") Then Continue For
            Dim Fld As String = "var_id, dat_date, " & If(Cols.Contains(Tbl & ".var_ref"), "COALESCE(var_ref, '')", "''") & ", " & If(Cols.Contains(Tbl & ".var_desc"), "COALESCE(var_desc, '')", "''")
            For Each R As DataRow In GetTable(Tbl, Fld, "dat_date, var_id", {"var_status", "=", "Open", "AND", "dat_date", ">=", D_FROM.Value.Date, "AND", "dat_date", "<", D_TO.Value.Date.AddDays(1)}, Nothing, Nothing).Rows
                DGV.Rows.Add(K_ALL.Checked, Code, R(0), R(1), R(2), R(3))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Posts the ticked lines that are still Open, each as its document's Post does, and returns how
    ''' many were posted. A line refused (right, locked period, stock) or failing is left Open.
    ''' </summary>
    Public Function PostChosen() As Integer
        DGV.EndEdit()
        Dim Posted As Integer = 0
        For Each R As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow).Where(Function(X) ToBoolean(X.Cells("Post").Value)).ToList
            Dim Code As String = NullOK(R.Cells("Module").Value), ID As String = NullOK(R.Cells("Entry No").Value)
            Dim i As Integer = ModuleIndex(Code)
            Try
                If MyPermission(FrmRep.Frm, Permission.Post, Code.Replace("-", "_")) Then Continue For
                If Not Exist(TableOf(Code), "var_id", {"var_id", "=", ID, "AND", "var_status", "=", "Open"}, New String() {}, False) Then Continue For
                If SysLockPeriod(CStr(Modules(i, 1)), ID, CDate(R.Cells("Date").Value)) Then Continue For
                If CBool(Modules(i, 3)) AndAlso SysNegativeMsg(Code, ID, "POST") Then Continue For
                Dim Args As New List(Of Object) From {"P1", ID, "P2", UID}
                Dim Extra() As String = CStr(Modules(i, 2)).Split(","c)
                For k As Integer = 0 To Extra.Length - 1
                    Args.AddRange({"P" & (k + 3), CInt(Extra(k))})
                Next
                ExecuteProcedue(ProcedureOf(Code), Args.ToArray)
                Posted += 1
            Catch ex As Exception
                Loading_Message(MSG_TYPE.ERR, MSG_KEY.SYSTEM, CStr(Modules(i, 1)) & " " & ID & ": " & ex.Message)
            End Try
        Next
        Return Posted
    End Function

    Private Sub B_SHOW_Click(sender As Object, e As EventArgs) Handles B_SHOW.Click
        Try
            Load_Data()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.SYSTEM, ex.Message)
        End Try
    End Sub

    Private Sub B_POST_Click(sender As Object, e As EventArgs) Handles B_POST.Click
        DGV.EndEdit()
        Dim Count As Integer = DGV.Rows.Cast(Of DataGridViewRow).Count(Function(X) ToBoolean(X.Cells("Post").Value))
        If Count = 0 Then
            Loading_Message(MSG_TYPE.WARN, MSG_KEY.NoDataSelected)
            Exit Sub
        End If
        If Not Loading_Message(MSG_TYPE.Question, MSG_KEY.POST, Count & " transaction(s)") Then Exit Sub
        Dim Posted As Integer = PostChosen()
        Loading_Message(MSG_TYPE.Information, MSG_KEY.Done_Post, "Post of " & Posted & " of " & Count & " transaction(s)")
        Try
            Load_Data()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.SYSTEM, ex.Message)
        End Try
    End Sub

    Private Sub K_ALL_CheckedChanged(sender As Object, e As EventArgs) Handles K_ALL.CheckedChanged
        DGV.EndEdit()
        For Each R As DataGridViewRow In DGV.Rows
            R.Cells("Post").Value = K_ALL.Checked
        Next
    End Sub

    ''' <summary>A tick takes effect at once, not when the cell is left.</summary>
    Private Sub DGV_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DGV.CurrentCellDirtyStateChanged
        If DGV.IsCurrentCellDirty Then DGV.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Sub B_C_Click(sender As Object, e As EventArgs) Handles B_C.Click
        Close()
    End Sub

End Class
