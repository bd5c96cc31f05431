Imports CustomClass.CustomModule

''' <summary>
''' Shipment history of one sales document: every shipment (not deleted) of its lines, oldest
''' first, and the quantity each took. Params, by position: 0 document type (AR-IN, AR-RET, AR-CN),
''' 1 document id, 2 quantity decimals. The caller fills L_1 the document id, L_2 its reference,
''' L_3 its date and L_4 the customer. A double-click opens the shipment.
''' </summary>
Public Class AR_SM_HIS

    Property Params As New List(Of Object)

    Public Sub AR_SM_HIS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Try
            Dim DT As DataTable = GetTable("dorvolio_ar_sm T1 INNER JOIN dorvolio_ar_sm_det T2 ON T1.var_id = T2.var_id",
                                           "T1.var_id AS `Shipment No`, T1.dat_date AS `Date`, COALESCE(T1.var_status, '') AS `Status`, " &
                                           "COALESCE(T2.var_itemid, '') AS `Item Id`, COALESCE(T2.txt_desc, '') AS `Description`, " &
                                           "COALESCE(T2.var_uom, '') AS `Uom Id`, COALESCE(T2.dou_qty, 0) AS `Qty Shipped`",
                                           "T1.dat_date, T1.var_id, T2.int_line",
                                           {"T1.var_type", "=", Params(0), "AND", "T2.var_poid", "=", Params(1), "AND", "T1.var_status", "<>", "Deleted"}, Nothing, Nothing)
            DGV.DataSource = DT
            DGV.Columns("Date").DefaultCellStyle.Format = "dd-MMM-yyyy"
            With DGV.Columns("Qty Shipped")
                .DefaultCellStyle.Format = "N" & ToInt(Params(2))
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With
            DGV.AutoResizeColumns()
            L_5.Text = ToDoubleFormat(DT.Rows.Cast(Of DataRow).Sum(Function(R) ToDouble(R("Qty Shipped"))), ToInt(Params(2)))
        Catch ex As Exception
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub

    Public Sub DGV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        If MyPermission(FrmRep.Form, Permission.View, "AR_SM") Then Exit Sub
        Dim Child As Form = GetChild("AR_SM", "AR_SM")
        Dim Frm As AR_SM = If(IsNothing(Child), New AR_SM, CType(Child, AR_SM))
        With Frm
            .BringToFront()
            .MdiParent = F
            .Show()
            .WindowState = FormWindowState.Normal
            ARR_INDEX(20) = INDEX_NUM("dorvolio_ar_sm", DGV.Rows(e.RowIndex).Cells("Shipment No").Value, "")
            ' Mono ignores B_N.PerformClick while this modal window disables the other forms.
            .Pagination_Click(.B_N, EventArgs.Empty)
        End With
        DialogResult = DialogResult.OK
    End Sub

End Class
