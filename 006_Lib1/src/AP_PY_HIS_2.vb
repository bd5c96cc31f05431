' Loads a payment history into the grid from a stored procedure, totals the amounts and shows the
' remaining balance, then opens the matching payment or refund form when a row is double-clicked.
' Params must be filled before Load fires: items 0 and 1 go to the procedure, and item 2 is the
' precision used for every number conversion and format.
Imports CustomClass.CustomModule
Public Class AP_PY_HIS_2

    Sub New()
        InitializeComponent()
        ' Params starts empty, so a caller that adds fewer than three items makes Load_Press
        ' throw, and the error is reported by the catch below.
        Params = New List(Of Object)
    End Sub

    Sub Load_Press()
        Try
            ' The later steps need columns named "Status" and "Entry No", and they treat the last
            ' column as the amount.
            DGV1.DataSource = GetProcedure("DORVOLIO_PRO_LOAD_PY_HIS", "P1", Params(0), "P2", Params(1)).Tables(0)
            Dim cs As DataGridViewCellStyle = New DataGridViewCellStyle : cs.Alignment = DataGridViewContentAlignment.MiddleRight
            Dim IntList As List(Of Integer) = New List(Of Integer)
            Dim StrList As List(Of String) = New List(Of String)
            Dim addNum As Double
            Dim balance As Double

            DGV1.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c As DataGridViewColumn)
                                                                        Select Case c.ValueType
                                                                            Case GetType(Date), GetType(Date)
                                                                                c.DefaultCellStyle.Format = "dd-MMM-yyyy"
                                                                            Case GetType(Double), GetType(Decimal)
                                                                                ' Each Double or Decimal column index is paired with
                                                                                ' a format string at the same list position, so a
                                                                                ' precision of 2 gives "N2".
                                                                                IntList.Add(c.Index) : StrList.Add("N" & Params(2))
                                                                        End Select
                                                                    End Sub)

            DGV1.IsNumberDoubleFormatIndex = StrList.ToArray
            DGV1.IsNumberDoubleIndex = IntList.ToArray
            DGV1.AutoResizeColumns()
            ' Rows whose Status is "Deleted" are skipped, as is the new-row placeholder.
            DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And r.Cells("Status").Value <> "Deleted").ToList.ForEach(Sub(r As DataGridViewRow)
                                                                                                                                             addNum += ToDouble(r.Cells(DGV1.ColumnCount - 1).Value, Params(2))
                                                                                                                                         End Sub)
            L_7.Text = ToDoubleFormat(addNum, Params(2))
            ' The balance is L_6's amount minus the total. For example, 500 minus rows of 200 and
            ' 150 gives 150, which turns red because it is above zero.
            balance = ToDouble(ToDouble(L_6.Text.Trim, Params(2)) - addNum, Params(2)) : L_11.Text = ToDoubleFormat(balance, Params(2))
            If balance > 0 Then
                L_11.ForeColor = Color.Red
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, ex.Message)
        End Try
    End Sub


    Sub AP_PY_APP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MyIcon(Me)
        Me.Top = 0
        Load_Press()
    End Sub


    Sub CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick
        If Not e.RowIndex = -1 Then
            Dim row As DataGridViewRow = DGV1.Rows(e.RowIndex)
            ' The first cell holds the document type, and only "AP-PY" and "AP-RF" open a form.
            Select Case row.Cells(0).Value
                Case "AP-PY"
                    ' When MyPermission returns True, the handler exits before DialogResult is
                    ' set.
                    If MyPermission(0, 0, "AP_PY") = True Then Exit Sub
                    Dim _frmTemp As Form = GetChild("AP_PY", "AP_PY")
                    ' An already open AP_PY child is reused; otherwise a new one is created.
                    Dim paymentForm As AP_PY = Nothing : If IsNothing(_frmTemp) Then paymentForm = New AP_PY Else paymentForm = _frmTemp
                    With paymentForm
                        .BringToFront() : .MdiParent = F : .Show()
                        ' The index is stored in slot 10 before the B_N pagination handler runs,
                        ' so the form can navigate to this entry.
                        ARR_INDEX(10) = INDEX_NUM("dorvolio_ap_py", row.Cells("Entry No").Value, "")
                        .Pagination_Click(.B_N, EventArgs.Empty)
                    End With
                Case "AP-RF"
                    If MyPermission(0, 0, "AP_RF") = True Then Exit Sub
                    Dim _frmTemp As Form = GetChild("AP_RF", "AP_RF")
                    Dim refundForm As AP_RF = Nothing : If IsNothing(_frmTemp) Then refundForm = New AP_RF Else refundForm = _frmTemp
                    With refundForm
                        .StartPosition = FormStartPosition.Manual : .BringToFront() : .MdiParent = F : .Show()
                        ' Refunds use slot 11 the same way.
                        ARR_INDEX(11) = INDEX_NUM("dorvolio_ap_rf", row.Cells("Entry No").Value, "")
                        .Pagination_Click(.B_N, EventArgs.Empty)
                    End With
            End Select
            ' When the form is shown as a dialog, this closes it with OK.
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Property Params As List(Of Object)

End Class
