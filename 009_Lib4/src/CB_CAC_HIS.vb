Imports CustomClass.CustomModule
''' <summary>
''' Clearance history of a cash advance request (CB_CAR › Clearance History): the clearances applied
''' to it, what they cleared in all and what is still open.
''' </summary>
Public Class CB_CAC_HIS

    ''' <summary>Params(0) is the request id, Params(1) the decimals of its currency.</summary>
    Public Property Params As New List(Of Object)
    ''' <summary>The purchases paid from the advance (AP_IN "Cash Advance No."), listed with the clearances.</summary>
    Dim Purchases As New List(Of String)

    Sub Load_Press()
        Try
            Dim DT As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_PY_HIS", "P1", "CB-CAR", "P2", Params(0)).Tables(0)
            ' A purchase paid from the advance spends it as a clearance does.
            Purchases.Clear()
            For Each R As DataRow In GetProcedure("DORVOLIO_PRO_DIALOG_AP_IN_CB_CAC", "P1", "", "P2", Params(0)).Tables(0).Rows
                DT.Rows.Add(R("Entry No"), R("Date"), R("Reference"), "Purchase", R("Status"), R("Amount"))
                Purchases.Add(NullOK(R("Entry No")))
            Next
            DT.DefaultView.Sort = "Date"
            DGV1.DataSource = DT
            Dim lst As New List(Of Integer), lstFormat As New List(Of String)
            DGV1.Columns.Cast(Of DataGridViewColumn)().ToList().ForEach(Sub(c)
                                                                            If c.ValueType Is GetType(Date) Then
                                                                                c.DefaultCellStyle.Format = "dd-MMM-yyyy"
                                                                            ElseIf c.ValueType Is GetType(Double) OrElse c.ValueType Is GetType(Decimal) Then
                                                                                lst.Add(c.Index) : lstFormat.Add("N" & Params(1))
                                                                            End If
                                                                        End Sub)
            DGV1.IsNumberDoubleFormatIndex = lstFormat.ToArray()
            DGV1.IsNumberDoubleIndex = lst.ToArray()
            DGV1.AutoResizeColumns()

            ' The cleared amount is the last column; deleted clearances stay listed but clear nothing.
            Dim CLEARED As Double = 0
            DGV1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow AndAlso NullOK(r.Cells("Status").Value) <> "Deleted").ToList().ForEach(Sub(r) CLEARED += ToDouble(r.Cells(DGV1.ColumnCount - 1).Value, Params(1)))
            L_7.Text = ToDoubleFormat(CLEARED, Params(1))

            ' L_6 holds the requested amount. For example 1,000.00 with 600.00 cleared leaves 400.00 open, in red.
            Dim OPEN As Double = ToDouble(ToDouble(L_6.Text.Trim, Params(1)) - CLEARED, Params(1))
            L_8.Text = ToDoubleFormat(OPEN, Params(1))
            If OPEN > 0 Then L_8.ForeColor = Color.Red
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.INVALID_DATA, ex.Message)
        End Try
    End Sub

    Sub CB_CAC_HIS_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        MyIcon(Me)
        Me.Top = 0
        Load_Press()
    End Sub

    ''' <summary>A double-click opens the clearance or purchase of the row (its entry no is the first column).</summary>
    Sub CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        If Purchases.Contains(NullOK(DGV1.Rows(e.RowIndex).Cells(0).Value)) Then
            If MyPermission(FrmRep.FrmPayment, Permission.List_View, "AP_IN") Then Exit Sub
            Dim Purchase As Lib1.AP_IN = If(CType(GetChild("AP_IN", "AP_IN"), Lib1.AP_IN), New Lib1.AP_IN)
            Purchase.MdiParent = F : Purchase.Show() : Purchase.BringToFront()
            ARR_INDEX(FrmRep.FrmAPIN) = INDEX_NUM("dorvolio_ap_in", DGV1.Rows(e.RowIndex).Cells(0).Value, "")
            Purchase.Pagination_Click(Purchase.B_N, EventArgs.Empty)
            DialogResult = Windows.Forms.DialogResult.OK : Exit Sub
        End If
        If MyPermission(FrmRep.FrmCBCAC, Permission.View, "CB_CAC") Then Exit Sub
        Dim Child As Form = GetChild("CB_CAC", "CB_CAC")
        Dim frm As CB_CAC = If(IsNothing(Child), New CB_CAC, CType(Child, CB_CAC))
        With frm
            .BringToFront()
            .MdiParent = F
            .Show()
            ARR_INDEX(FrmRep.FrmCBCAC) = INDEX_NUM("dorvolio_cb_cac", DGV1.Rows(e.RowIndex).Cells(0).Value, "")
            ' Called directly: while this dialog is modal, Mono disables the main window, so a click on B_N would do nothing.
            .Pagination_Click(.B_N, EventArgs.Empty)
        End With
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
