' Shows the payment history for one key in a grid, loaded through a stored procedure, and sums the
' last three columns into totals and a remaining balance. Params must hold the key at index 0 and
' the decimal count at index 1 before the form loads, because the Load handler calls Load_Press at
' once. Double-clicking a row opens or reuses the AP_PY child form, positioned on that row's
' record.
Imports CustomClass.CustomModule
Imports SYSMAIN.SystemClass
Public Class AP_PY_HIS_1
    Public Sub Load_Press()
        Try
            ' The fixed value "AP-IN" goes to parameter P1 and Params(0) goes to P2; the first
            ' returned table becomes the grid's data source.
            DGV1.DataSource = GetProcedure("DORVOLIO_PRO_LOAD_PY_HIS", "P1", "AP-IN", "P2", Params(0)).Tables(0)

            Dim R As New DataGridViewCellStyle With {
                .Alignment = DataGridViewContentAlignment.MiddleRight
            }

            Dim lst = New List(Of Integer)
            Dim lstFormat = New List(Of String)
            ' Date columns get a day-month-year format. The indexes of Double and Decimal columns
            ' are collected in parallel with an "N" format string, so position i in both arrays
            ' refers to the same column. For example, Params(1) = 2 gives "N2".
            DGV1.Columns.Cast(Of DataGridViewColumn)().ToList().ForEach(Sub(c)
                                                                            If c.ValueType Is GetType(Date) OrElse c.ValueType Is GetType(Date) Then
                                                                                c.DefaultCellStyle.Format = "dd-MMM-yyyy"
                                                                            ElseIf c.ValueType Is GetType(Double) OrElse c.ValueType Is GetType(Decimal) Then
                                                                                lst.Add(c.Index)
                                                                                lstFormat.Add("N" & Params(1))
                                                                            End If
                                                                        End Sub
                                           )
            DGV1.IsNumberDoubleFormatIndex = lstFormat.ToArray()
            DGV1.IsNumberDoubleIndex = lst.ToArray()
            DGV1.AutoResizeColumns()

            Dim Total_CASH As Double = 0
            Dim TOTAL_APPLIED As Double = 0
            Dim TOTAL_PAID As Double = 0
            ' The new-row placeholder and rows whose Status is "Deleted" are skipped. The last
            ' three columns are read by position as applied, paid and cash, so reordering the
            ' columns changes the totals.
            DGV1.Rows.Cast(Of DataGridViewRow)().Where(Function(r1) Not (r1.IsNewRow) And r1.Cells("Status").Value <> "Deleted").ToList().ForEach(Sub(r1)
                                                                                                                                                        Dim Col = DGV1.ColumnCount
                                                                                                                                                        TOTAL_APPLIED += ToDouble(r1.Cells(Col - 3).Value, Params(1))
                                                                                                                                                        TOTAL_PAID += ToDouble(r1.Cells(Col - 2).Value, Params(1))
                                                                                                                                                        Total_CASH += ToDouble(r1.Cells(Col - 1).Value, Params(1))
                                                                                                                                                    End Sub)
            L_7.Text = CustomClass.CustomModule.ToDoubleFormat(TOTAL_APPLIED, Params(1))
            L_8.Text = CustomClass.CustomModule.ToDoubleFormat(TOTAL_PAID, Params(1))
            L_9.Text = CustomClass.CustomModule.ToDoubleFormat(Total_CASH, Params(1))
            L_10.Text = CustomClass.CustomModule.ToDoubleFormat(TOTAL_PAID + Total_CASH + TOTAL_APPLIED, Params(1))

            ' The balance is the amount in L_6 minus the sum of the three totals. For example,
            ' 1000 minus 600 gives 400, which is shown in red; zero or a negative result keeps the
            ' label's existing colour.
            Dim D1 As Double = ToDouble(ToDouble(L_6.Text.Trim, Params(1)) - (TOTAL_PAID + Total_CASH + TOTAL_APPLIED), Params(1))
            L_11.Text = CustomClass.CustomModule.ToDoubleFormat(D1, Params(1))
            If D1 > 0 Then
                L_11.ForeColor = Color.Red
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.INVALID_DATA, ex.Message)
        End Try
    End Sub
    Public Sub AP_PY_APP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        MyIcon(Me)
        Me.Top = 0
        Load_Press()
    End Sub
    Public Sub CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        ' When MyPermission returns True, the handler stops without opening anything.
        If MyPermission(FrmRep.AP_PY, Permission.View, "AP_PY") Then Exit Sub
        Dim R As DataGridViewRow
        R = DGV1.Rows(e.RowIndex)
        ' An open AP_PY child is reused; otherwise a new instance is created.
        Dim Child As Form = GetChild("AP_PY", "AP_PY")
        Dim frm As AP_PY = Nothing
        If IsNothing(Child) Then
            frm = New AP_PY
        Else
            frm = Child
        End If

        With frm
            .BringToFront()
            .MdiParent = F
            .Show()
            ' ARR_INDEX(10) is set from the clicked row's first cell before Pagination_Click runs
            ' with B_N.
            ARR_INDEX(10) = INDEX_NUM("dorvolio_ap_py", R.Cells(0).Value, "")
            .Pagination_Click(.B_N, EventArgs.Empty)
        End With
        ' Setting DialogResult closes this form when it was shown with ShowDialog.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Index 0 holds the stored procedure key and index 1 the decimal places used for rounding and
    ''' formatting.
    ''' </summary>
    Public Property Params As New List(Of Object)
End Class
