''' <summary>
''' Applies what is left of a debit note or purchase return (AP) or of a credit note or sales return
''' (AR) to open invoices of the same party and currency. Param, by position: 0 module (AP-DN,
''' AP-RET, AR-CN, AR-RET), 1 party, 2 note or return id, 3 currency, 4 rate (not rounded),
''' 5 amount decimals, 6 home amount decimals, 7 rate decimals, 8 rate shown. The caller fills the
''' labels (L_9 the amount still available), the class, payment method, account and date. OK means
''' the application is saved as an Open payment (tin_paid 2 for a return, 3 for a note) whose
''' invoices are paid by the note.
''' </summary>
Public Class APP_DOC

    Public ReadOnly Property Param As New List(Of Object)

    Private ReadOnly Property ModuleCode As String
        Get
            Return NullOK(Param(0)).Trim.ToUpper
        End Get
    End Property

    Private ReadOnly Property AP As Boolean
        Get
            Return ModuleCode.StartsWith("AP")
        End Get
    End Property

    Private ReadOnly Property DecAmt As Integer
        Get
            Return ToInt(Param(5))
        End Get
    End Property

    ''' <summary>Kind of the credit as payments name it (var_doctype).</summary>
    Private ReadOnly Property DocType As String
        Get
            Select Case ModuleCode
                Case "AP-DN" : Return "Debit Note"
                Case "AP-RET" : Return "Purchase Return"
                Case "AR-CN" : Return "Credit Note"
                Case "AR-RET" : Return "Sales Return"
            End Select
            Throw New ArgumentException("Nothing to apply for " & ModuleCode & ".")
        End Get
    End Property

    ''' <summary>dorvolio_ap_* or dorvolio_ar_* table Name.</summary>
    Private Function Tbl(Name As String) As String
        Return If(AP, "dorvolio_ap_", "dorvolio_ar_") & Name
    End Function

    Private Sub APP_DOC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Try
            Text = "Apply " & DocType & " to " & If(AP, "Purchase", "Sale")
            L_VEN.Text = If(AP, "Vendor", "Customer")
            For Each C As String In {"COL_AMT", "COL_BAL", "COL_APP"}
                DGV.Columns(C).DefaultCellStyle.Format = "N" & DecAmt
            Next
            Load_Invoices()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
        Calculate()
    End Sub

    ''' <summary>Invoices of the party in the currency that still have a balance to pay.</summary>
    Sub Load_Invoices()
        Dim Paid As String = "SELECT SUM(D.dou_amt + D.dou_app + D.dou_disc) FROM " & Tbl("py_det") & " D INNER JOIN " & Tbl("py") &
                             " P ON D.var_id = P.var_id WHERE D.var_docid = T1.var_id AND P.var_status <> 'Deleted'"
        Dim DT As DataTable = GetTable(Tbl("in") & " T1", "T1.var_id, T1.dat_date, COALESCE(T1.var_ref, ''), COALESCE(T1.dou_net, 0), COALESCE(T1.dou_net, 0) - COALESCE((" & Paid & "), 0)",
                                       "T1.dat_date, T1.var_id", {"T1." & If(AP, "var_venid", "var_cusid"), "=", Param(1), "AND", "T1.var_cur", "=", Param(3),
                                                                 "AND", "T1.var_status", "IN", New String() {"Open", "Posted"}}, Nothing, Nothing)
        DGV.Rows.Clear()
        For Each R As DataRow In DT.Rows
            If ToDouble(R(4), DecAmt) > 0 Then DGV.Rows.Add(R(0), R(1), R(2), ToDouble(R(3), DecAmt), ToDouble(R(4), DecAmt), 0)
        Next
    End Sub

    ''' <summary>L_7 the total applied, L_8 what stays available (L_9 less L_7).</summary>
    Sub Calculate()
        Dim Applied As Double = DGV.Rows.Cast(Of DataGridViewRow).Sum(Function(R) ToDouble(R.Cells("COL_APP").Value, DecAmt))
        L_7.Text = ToDoubleFormat(Applied, DecAmt)
        L_8.Text = ToDoubleFormat(ToDouble(L_9.Text, DecAmt) - Applied, DecAmt)
    End Sub

    Private Sub DGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        DGV(e.ColumnIndex, e.RowIndex).Value = ToDouble(DGV(e.ColumnIndex, e.RowIndex).Value, DecAmt)
        Calculate()
    End Sub

    Private Sub DGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        RemoveHandler e.Control.KeyPress, AddressOf Amount_KeyPress
        AddHandler e.Control.KeyPress, AddressOf Amount_KeyPress
    End Sub

    Private Sub Amount_KeyPress(sender As Object, e As KeyPressEventArgs)
        DoubleInput(e, sender)
    End Sub

    ''' <summary>Applies to the invoice its balance, or as much of it as is still available.</summary>
    Private Sub DGV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        Dim R As DataGridViewRow = DGV.Rows(e.RowIndex)
        Dim Available As Double = ToDouble(L_8.Text, DecAmt) + ToDouble(R.Cells("COL_APP").Value, DecAmt)
        R.Cells("COL_APP").Value = ToDouble(Math.Max(0, Math.Min(ToDouble(R.Cells("COL_BAL").Value), Available)), DecAmt)
        Calculate()
    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs) Handles B_CLA.Click, B_METH.Click, B_ACC.Click
        Dim Box As TextBox = If(sender Is B_CLA, T_CLA, If(sender Is B_METH, T_METH, T_ACC))
        Dim NameBox As TextBox = If(sender Is B_CLA, T_CLA_NAME, If(sender Is B_ACC, T_ACC_NAME, Nothing))
        With New DIALOG
            .Pro_ProcedureName = If(sender Is B_CLA, "DORVOLIO_PRO_DIALOG_MT_CLA", If(sender Is B_METH, "DORVOLIO_PRO_DIALOG_MT_PMT_METH", "DORVOLIO_PRO_DIALOG_MT_ACC"))
            .Pro_Param.Add(Box.Text.Trim)
            .Pro_Param.Add("TRUE")
            If .ShowDialog = DialogResult.OK Then
                Box.Text = NullOK(.dgv.SelectedRows(0).Cells(0).Value)
                If NameBox IsNot Nothing Then NameBox.Text = NullOK(.dgv.SelectedRows(0).Cells(1).Value)
            End If
        End With
    End Sub

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        DGV.EndEdit()
        Calculate()
        Dim Lines As List(Of DataGridViewRow) = (From R As DataGridViewRow In DGV.Rows Where ToDouble(R.Cells("COL_APP").Value, DecAmt) <> 0).ToList
        If Lines.Count = 0 Then
            Loading_Message(MSG_TYPE.WARN, MSG_KEY.Required, "The amount to apply")
            Exit Sub
        End If
        For Each R As DataGridViewRow In Lines
            If ToDouble(R.Cells("COL_APP").Value, DecAmt) < 0 OrElse ToDouble(R.Cells("COL_APP").Value, DecAmt) > ToDouble(R.Cells("COL_BAL").Value, DecAmt) Then
                MsgBox("The amount applied to " & NullOK(R.Cells("COL_ID").Value) & " must be between 0 and its balance.", MsgBoxStyle.Exclamation, AppMsg)
                DGV.CurrentCell = R.Cells("COL_APP")
                Exit Sub
            End If
        Next
        If ToDouble(L_7.Text, DecAmt) > ToDouble(L_9.Text, DecAmt) Then
            MsgBox("- Total Applied : " & L_7.Text & " is bigger than" & vbCrLf & "- Amount Available : " & L_9.Text & vbCrLf & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
            Exit Sub
        End If
        If SysClass(T_CLA.Text.Trim) AndAlso InvalidTextBoxDatabase(T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id", "var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0) Then Exit Sub
        If T_METH.Text.Trim <> "" AndAlso InvalidTextBoxDatabase(T_METH, {"Payment Method"}, "dorvolio_mt_pmt_meth", "var_id", "var_id", "=", T_METH.Text.Trim, "AND", "tin_inactive", "=", 0) Then Exit Sub
        If T_ACC.Text.Trim <> "" AndAlso InvalidTextBoxDatabase(T_ACC, {"Account"}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_ACC.Text.Trim, "AND", "tin_inactive", "=", 0) Then Exit Sub
        If SysLockPeriod(DocType.ToLower, NullOK(Param(2)), D_DATE.Value.Date) Then Exit Sub
        Try
            If Save(Lines) Then DialogResult = DialogResult.OK
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the payment (numbered by the user's default AP-PY/AR-PY prefix) with one line per
    ''' invoice in *_py_det (dou_app) and in *_py_app (paid by this note), then updates the
    ''' payment status of what it touches.
    ''' </summary>
    Function Save(Lines As List(Of DataGridViewRow)) As Boolean
        Dim PayModule As String = If(AP, "AP-PY", "AR-PY")
        Dim Rate As Double = ToDoubleNoRound(Param(4))
        Dim DecFun As Integer = ToInt(Param(6))
        Dim Applied As Double = ToDouble(L_7.Text, DecAmt)
        Dim Desc As String = DocType & " " & NullOK(Param(2))
        Dim Prefix As Object = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM_DEF", "P1", UID, "P2", PayModule)
        Dim DocId As String = NullOK(GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", "P1", Prefix, "P2", PayModule, "P3", 0))
        If Exist(Tbl("py"), "var_id", {"var_id", "=", DocId}, {"payment", DocId}, True) Then Return False
        DocId = NullOK(GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", "P1", Prefix, "P2", PayModule, "P3", 1))

        InsertTable(Tbl("py"), {"var_id", DocId,
                                "var_type", If(AP, "Apply to Purchase Invoice", "Apply to Sale Invoice"),
                                "var_accid", T_ACC.Text.Trim,
                                If(AP, "var_venid", "var_cusid"), Param(1),
                                "var_claid", T_CLA.Text.Trim,
                                "var_ref", NullOK(Param(2)),
                                "var_desc", Desc,
                                "var_pmttype", T_METH.Text.Trim,
                                "var_pmtref", "",
                                "var_prefix", Prefix,
                                "var_status", "Open",
                                "var_create", UID,
                                "dat_create", Now,
                                "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                                "dou_disc", 0,
                                "dou_app", Applied,
                                "dou_amt", 0,
                                "dou_net", Applied,
                                "tin_paid", If(ModuleCode.EndsWith("RET"), 2, 3),
                                "var_cur", Param(3),
                                "dou_rate", Rate,
                                "dou_rate1", Param(8),
                                "dou_funapp", ToDouble(Applied * Rate, DecFun),
                                "dou_fundisc", 0,
                                "dou_funamt", 0,
                                "dou_funnet", ToDouble(Applied * Rate, DecFun),
                                "dou_funar", ToDouble(Applied * Rate, DecFun)})
        For i As Integer = 0 To Lines.Count - 1
            Dim Amount As Double = ToDouble(Lines(i).Cells("COL_APP").Value, DecAmt)
            InsertTable(Tbl("py_det"), {"var_id", DocId, "int_line", i + 1, "var_docid", Lines(i).Cells("COL_ID").Value,
                                        "var_claid", T_CLA.Text.Trim, "var_desc", Desc,
                                        "dou_app", Amount, "dou_disc", 0, "dou_amt", 0,
                                        "dou_funapp", ToDouble(Amount * Rate, DecFun), "dou_fundisc", 0, "dou_funamt", 0})
            InsertTable(Tbl("py_app"), {"var_id", DocId, "int_line", i + 1, "var_num", Lines(i).Cells("COL_ID").Value,
                                        "var_doctype", DocType, "var_docid", NullOK(Param(2)),
                                        "var_claid", T_CLA.Text.Trim, "var_desc", Desc,
                                        "dou_app", Amount, "dou_funapp", ToDouble(Amount * Rate, DecFun)})
        Next
        ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", PayModule, "P2", DocId, "P3", NullOK(Param(3)))
        MyLog(If(AP, ModuleType.AP_PY, ModuleType.AR_PY), ActionType.ADD, DocId)
        Return True
    End Function

End Class
