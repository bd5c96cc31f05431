Imports System.ComponentModel
Imports CustomClass.CustomModule
Public Class AR_PY_HIS_1
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Params starts empty, so Load_Press fails on Params(0) unless the caller adds entries
        ' before Load fires.
        Params = New List(Of Object)
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Public Sub Load_Press()
        Try
            With Me
                .DGV1.DataSource = GetProcedure("DORVOLIO_PRO_LOAD_PY_HIS", "P1", "AR-IN", "P2", .Params(0)).Tables(0)

                Dim dgvColumn As DataGridViewCellStyle = New DataGridViewCellStyle() With {.Alignment = DataGridViewContentAlignment.MiddleRight}
                Dim IndexInteger As New List(Of Integer)
                Dim IndexDoubles As New List(Of String)

                ' Double and Decimal columns have their index and format added to two lists, kept
                ' paired by position. For example, Params(1)=2 gives the format "N2".
                .DGV1.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c)
                                                                             Select Case c.ValueType
                                                                                 Case GetType(Date), GetType(DateTime)
                                                                                     c.DefaultCellStyle.Format = "dd-MMM-yyyy"
                                                                                 Case GetType(Double), GetType(Decimal)
                                                                                     IndexInteger.Add(c.Index)
                                                                                     IndexDoubles.Add("N" & .Params(1))
                                                                             End Select
                                                                         End Sub)
                .DGV1.IsNumberDoubleFormatIndex = IndexDoubles.ToArray()
                .DGV1.IsNumberDoubleIndex = IndexInteger.ToArray()
                .DGV1.AutoResizeColumns()

                Dim APPLYED As Double = 0
                Dim DISCOUNT As Double = 0
                Dim CASH As Double = 0

                ' The new-row placeholder and rows whose Status is "Deleted" are left out. The
                ' last three columns are read as applied, discount and cash, so the procedure's
                ' column order matters.
                .DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And r.Cells("Status").Value <> "Deleted").ToList().ForEach(Sub(r)
                                                                                                                                                     Dim C As Integer = .DGV1.ColumnCount
                                                                                                                                                     APPLYED += ToDouble(r.Cells(C - 3).Value, .Params(1))
                                                                                                                                                     DISCOUNT += ToDouble(r.Cells(C - 2).Value, .Params(1))
                                                                                                                                                     CASH += ToDouble(r.Cells(C - 1).Value, .Params(1))
                                                                                                                                                 End Sub)
                .L_7.Text = ToDoubleFormat(APPLYED, .Params(1))
                .L_8.Text = ToDoubleFormat(DISCOUNT, .Params(1))
                .L_9.Text = ToDoubleFormat(CASH, .Params(1))
                .L_10.Text = ToDoubleFormat(DISCOUNT + CASH + APPLYED, .Params(1))

                ' For example, 500 in L_6 with 300 applied, 20 discount and 100 cash gives 80, and
                ' any positive balance turns L_11 red.
                Dim BAL As Double = ToDouble(ToDouble(.L_6.Text.Trim, .Params(1)) - (DISCOUNT + CASH + APPLYED), .Params(1))
                .L_11.Text = ToDoubleFormat(BAL, .Params(1))

                If BAL > 0 Then .L_11.ForeColor = Color.Red

            End With
        Catch ex As Exception
            ' Any failure, including missing Params, is reported through Loading_Message rather
            ' than rethrown.
            Loading_Message(MSG_TYPE.ERROR, MSG_KEY.ERROR, ex.Message)
        End Try
    End Sub

    Public Sub AP_PY_APP_Load(sender As Object, e As EventArgs) Handles Me.Load
        With Me
            MyIcon(Me)
            Me.Top = 0
            Load_Press()
        End With
    End Sub

    Public Sub CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick
        With Me
            If e.RowIndex = -1 Then Exit Sub
            ' The double-click is ignored when MyPermission returns True for viewing AR_PY.
            If MyPermission(FrmRep.Reports, Permission.View, "AR_PY") = True Then Exit Sub
            Dim R As DataGridViewRow = .DGV1.Rows(e.RowIndex)
            ' An open AR_PY child is reused if GetChild finds one; otherwise a new one is created
            ' and shown inside the main MDI parent.
            Dim C As Form = GetChild("AR_PY", "AR_PY")
            Dim F As AR_PY = Nothing
            If IsNothing(C) = True Then
                F = New AR_PY
            Else
                F = C
            End If
            With F
                .BringToFront()
                .MdiParent = CustomClass.CustomModule.F
                .Show()
                ' The clicked row's first cell is looked up with INDEX_NUM and stored in slot 21
                ' before the pagination handler is called directly.
                ARR_INDEX(21) = INDEX_NUM("dorvolio_ar_py", R.Cells(0).Value, "")
                ' Mono ignores B_N.PerformClick while this modal window disables the other forms.
                .Pagination_Click(.B_N, EventArgs.Empty)
            End With
            ' Setting DialogResult closes this window when it was shown modally and returns OK to
            ' the caller.
            DialogResult = Windows.Forms.DialogResult.OK
        End With
    End Sub

    Public Property Params As List(Of Object)
End Class
