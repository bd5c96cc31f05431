''' <summary>
''' Finder of the source documents a document is generated from. ModuleId names the list (see
''' Finder); the caller fills the party in T_VEN/T_VEN_NAME and hands over the documents already
''' used (Param, AP_IN_Filter, SelectDocument), which are listed ticked. On OK the caller reads the
''' ticked rows of DGV: the tick is column 0 "COL_C1" (its cell Tag is "TRUE" while ticked), the
''' document id is "COL_1", and the party of the ticked documents is back in T_VEN/T_VEN_NAME.
''' </summary>
Public Class SYS_GEN

    Public Property ModuleId As String = ""
    ''' <summary>Documents listed ticked, whatever their status.</summary>
    Public ReadOnly Property Param As New List(Of Object)

    Private LoadedParty As String

    ''' <summary>Name, caption and SELECT expression of each column a finder can show.</summary>
    Private Shared ReadOnly Fields As New Dictionary(Of String, String()) From {
        {"TYPE", {"COL_TYPE", "Type", "COALESCE(T1.var_type, '')"}},
        {"ID", {"COL_1", "Entry No", "T1.var_id"}},
        {"DATE", {"COL_DATE", "Date", "T1.dat_date"}},
        {"REF", {"COL_REF", "Reference", "COALESCE(T1.var_ref, '')"}},
        {"PO", {"PO Number", "PO Number", "COALESCE(T1.var_po, '')"}},
        {"SO", {"SO Number", "SO Number", "COALESCE(T1.var_so, '')"}},
        {"CUR", {"COL_CUR", "Currency", "COALESCE(T1.var_cur, '')"}},
        {"AMT", {"COL_AMT", "Amount", "COALESCE(T1.dou_net, 0)"}},
        {"STATUS", {"COL_STATUS", "Status", "COALESCE(T1.var_status, '')"}}}

    ''' <summary>
    ''' Source table, party column, the statuses still open to generate from, and the columns after
    ''' the tick, for each ModuleId: AP-PO purchase orders (for an invoice), AP-IN purchase invoices
    ''' (for a return), AR-SO quotations, AR-IN sales orders (for an invoice; PO Number is column 7),
    ''' AR-RET sales invoices (for a return; the id is column 2).
    ''' </summary>
    Private Function Finder() As String()
        Select Case ModuleId.ToUpper
            Case "AP-PO" : Return {"dorvolio_ap_po", "var_venid", "Open|Partially Received", "ID|DATE|REF|CUR|AMT|STATUS"}
            Case "AP-IN" : Return {"dorvolio_ap_in", "var_venid", "Posted", "TYPE|ID|DATE|REF|PO|CUR|AMT|STATUS"}
            Case "AR-SO" : Return {"dorvolio_ar_quo", "var_cusid", "Open|Partially Invoiced", "ID|DATE|REF|CUR|AMT|STATUS"}
            Case "AR-IN" : Return {"dorvolio_ar_so", "var_cusid", "Open|Partially Invoiced", "ID|DATE|REF|CUR|AMT|STATUS|PO"}
            Case "AR-RET" : Return {"dorvolio_ar_in", "var_cusid", "Posted", "TYPE|ID|DATE|REF|PO|SO|CUR|AMT|STATUS"}
        End Select
        Throw New ArgumentException("There is no finder for " & ModuleId & ".")
    End Function

    Private ReadOnly Property Vendor As Boolean
        Get
            Return Finder()(1) = "var_venid"
        End Get
    End Property

    Public Sub AP_IN_Filter(id As Object)
        Param.Add(id)
    End Sub

    Public Sub SelectDocument(id As Object)
        Param.Add(id)
    End Sub

    ''' <summary>Lists the documents of this customer, unless a party is set already.</summary>
    Public Sub ShowCustomerPanel(customerId As Object)
        If T_VEN.Text.Trim = "" Then T_VEN.Text = NullOK(customerId).Trim
    End Sub

    Private Sub SYS_GEN_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Try
            L_VEN.Text = If(Vendor, "Vendor", "Customer")
            Load_Data()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub

    Sub Load_Data()
        Dim F() As String = Finder()
        Dim Keys() As String = F(3).Split("|"c)
        If DGV.Columns.Count = 0 Then
            DGV.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "COL_C1", .HeaderText = "", .Width = 30, .AutoSizeMode = DataGridViewAutoSizeColumnMode.None})
            For Each K As String In Keys
                DGV.Columns.Add(Fields(K)(0), Fields(K)(1))
            Next
            DGV.Columns.Add("COL_VEN", L_VEN.Text)
            DGV.Columns.Add("COL_VEN_NAME", L_VEN.Text & " Name")
            For Each C As DataGridViewColumn In DGV.Columns
                C.ReadOnly = C.Index > 0
            Next
            DGV.Columns("COL_DATE").DefaultCellStyle.Format = "dd-MMM-yyyy"
            DGV.Columns("COL_AMT").DefaultCellStyle.Format = "N2"
            DGV.Columns("COL_AMT").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If

        ' Ticks survive a change of party; the documents handed over stay listed whatever their status.
        Dim Chosen As List(Of String) = Param.Select(Function(X) NullOK(X).Trim).ToList
        Chosen.AddRange(From R As DataGridViewRow In DGV.Rows Where ToBoolean(R.Cells(0).Value) Select NullOK(R.Cells("COL_1").Value))
        Dim Where As New List(Of Object) From {"T1.var_status", "NOT IN", New String() {"Deleted", "Cancelled"}}
        If T_VEN.Text.Trim <> "" Then Where.AddRange({"AND", "T1." & F(1), "=", T_VEN.Text.Trim})
        Dim DT As DataTable = GetTable(F(0) & " T1 LEFT JOIN " & If(Vendor, "dorvolio_mt_ven", "dorvolio_mt_cus") & " T2 ON T1." & F(1) & " = T2.var_id",
                                       String.Join(", ", Keys.Select(Function(K) Fields(K)(2))) & ", COALESCE(T1." & F(1) & ", ''), COALESCE(T2.var_name, '')",
                                       "T1.dat_date, T1.var_id", Where.ToArray, Nothing, Nothing)
        Dim Open() As String = F(2).Split("|"c)
        Dim IdAt As Integer = Array.IndexOf(Keys, "ID"), StatusAt As Integer = Array.IndexOf(Keys, "STATUS")
        DGV.Rows.Clear()
        For Each R As DataRow In DT.Rows
            Dim Ticked As Boolean = Chosen.Contains(NullOK(R(IdAt)))
            If Not Ticked AndAlso Not Open.Contains(NullOK(R(StatusAt))) Then Continue For
            Dim i As Integer = DGV.Rows.Add(New Object() {Ticked}.Concat(R.ItemArray).ToArray)
            DGV.Rows(i).Cells(0).Tag = If(Ticked, "TRUE", "")
        Next
        LoadedParty = T_VEN.Text.Trim
    End Sub

    ''' <summary>Looks up the name of the party typed in T_VEN and lists its documents.</summary>
    Sub Party_Changed()
        If T_VEN.Text.Trim = LoadedParty Then Exit Sub
        Try
            Dim DT As DataTable = GetTable(If(Vendor, "dorvolio_mt_ven", "dorvolio_mt_cus"), "COALESCE(var_name, '')", Nothing, {"var_id", "=", T_VEN.Text.Trim})
            T_VEN_NAME.Text = If(DT.Rows.Count > 0, NullOK(DT(0)(0)), "")
            Load_Data()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub

    Private Sub T_VEN_KeyDown(sender As Object, e As KeyEventArgs) Handles T_VEN.KeyDown
        If e.KeyCode = Keys.Enter Then
            Party_Changed()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub T_VEN_Leave(sender As Object, e As EventArgs) Handles T_VEN.Leave
        Party_Changed()
    End Sub

    Private Sub B_VEN_Click(sender As Object, e As EventArgs) Handles B_VEN.Click
        With New DIALOG
            .Pro_ProcedureName = If(Vendor, "DORVOLIO_PRO_DIALOG_MT_VEN", "DORVOLIO_PRO_DIALOG_MT_CUS")
            .Pro_Param.Add(T_VEN.Text.Trim)
            .Pro_Param.Add("TRUE")
            If .ShowDialog = DialogResult.OK Then
                T_VEN.Text = NullOK(.dgv.SelectedRows(0).Cells(0).Value)
                T_VEN_NAME.Text = NullOK(.dgv.SelectedRows(0).Cells(1).Value)
                Try
                    Load_Data()
                Catch ex As Exception
                    Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
                End Try
            End If
        End With
    End Sub

    Private Sub DGV_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DGV.CurrentCellDirtyStateChanged
        ' A tick counts at once, not when the cell is left.
        If DGV.IsCurrentCellDirty AndAlso DGV.CurrentCell.ColumnIndex = 0 Then DGV.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            DGV(0, e.RowIndex).Tag = If(ToBoolean(DGV(0, e.RowIndex).Value), "TRUE", "")
        End If
    End Sub

    Private Sub DGV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        If e.RowIndex >= 0 AndAlso e.ColumnIndex > 0 Then DGV(0, e.RowIndex).Value = Not ToBoolean(DGV(0, e.RowIndex).Value)
    End Sub

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        DGV.EndEdit()
        Dim Ticked As List(Of DataGridViewRow) = (From R As DataGridViewRow In DGV.Rows Where ToBoolean(R.Cells(0).Value)).ToList
        Dim Parties As List(Of String) = Ticked.Select(Function(R) NullOK(R.Cells("COL_VEN").Value)).Distinct.ToList
        If Parties.Count > 1 Then
            MsgBox("The documents chosen must belong to one " & L_VEN.Text.ToLower & ".", MsgBoxStyle.Exclamation, AppMsg)
            Exit Sub
        End If
        If Parties.Count = 1 Then
            T_VEN.Text = Parties(0)
            T_VEN_NAME.Text = NullOK(Ticked(0).Cells("COL_VEN_NAME").Value)
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
