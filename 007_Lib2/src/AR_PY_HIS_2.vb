' Fills a grid from the stored procedure DORVOLIO_PRO_LOAD_PY_HIS, formats its date and numeric
' columns, then totals the last column and shows the total and the remaining balance. Params must
' hold at least three entries before the form loads: the first two go to the procedure, and the
' third is the decimal count used for every number format and conversion. Double-clicking a row
' opens the matching entry form for that row's entry and sets this window's result to OK.
Imports CustomClass.CustomModule
Public Class AR_PY_HIS_2
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Params = New List(Of Object)
    End Sub
    Public Sub Load_Press()
        Try
            Dim _TOTAL As Double
            ' Only the first table returned by the procedure is shown; P1 and P2 take the first
            ' two Params entries.
            DGV1.DataSource = GetProcedure("DORVOLIO_PRO_LOAD_PY_HIS", "P1", Params(0), "P2", Params(1)).Tables(0)

            Dim DGVCellStyle As New DataGridViewCellStyle
            With DGVCellStyle
                .Alignment = DataGridViewContentAlignment.MiddleRight
            End With
            Dim ColumnDGV1 = From DGVCol1 As DataGridViewColumn In DGV1.Columns Select DGVCol1

            With ColumnDGV1.ToList
                Dim ColList As New List(Of Integer)
                Dim ColListFormat As New List(Of String)
                ' Date columns get a day-month-year format. Each Double or Decimal column adds its
                ' index and an "N" format together, so both arrays stay paired by position; for
                ' example, Params(2) = 2 gives "N2".
                .ForEach(Sub(c)
                             Select Case c.ValueType
                                 Case GetType(System.DateTime), GetType(Date)
                                     c.DefaultCellStyle.Format = "dd-MMM-yyyy"
                                 Case GetType(System.Double), GetType(System.Decimal)
                                     ColList.Add(c.Index)
                                     ColListFormat.Add("N" & Params(2))
                             End Select
                         End Sub)
                DGV1.IsNumberDoubleFormatIndex = ColListFormat.ToArray
                DGV1.IsNumberDoubleIndex = ColList.ToArray
            End With
            DGV1.AutoResizeColumns()
            ' The blank new row and rows whose Status cell reads "Deleted" are left out of the
            ' total. A grid without a Status column throws here and ends in the Catch.
            With (From DGVRow As DataGridViewRow In DGV1.Rows.Cast(Of DataGridViewRow)() Where Not DGVRow.IsNewRow And DGVRow.Cells("Status").Value <> "Deleted").ToList
                .ForEach(Sub(r)
                             Dim TCol As Integer = DGV1.ColumnCount
                             ' The amount is always read from the last column, whatever its name.
                             _TOTAL = _TOTAL + ToDouble(r.Cells(TCol - 1).Value, Params(2))
                         End Sub)
            End With
            L_7.Text = ToDoubleFormat(_TOTAL, Params(2))
            ' The balance is the figure in L_6 minus the total; for example, 500 − 320 = 180,
            ' which is above zero, so L_11 turns red.
            Dim Bal As Double = ToDouble(ToDouble(L_6.Text.Trim, Params(2)) - _TOTAL, Params(2))
            L_11.Text = ToDoubleFormat(Bal, Params(2))
            If Bal > 0 Then L_11.ForeColor = Color.Red
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.JS_ERR, ex.Message)
        End Try
    End Sub
    Public Sub AP_PY_APP_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
        Me.Top = 0
        Load_Press()
    End Sub

    Public Sub CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick
        If Not e.RowIndex = -1 Then
            Dim DGVRow As DataGridViewRow = DGV1.Rows(e.RowIndex)
            Dim K As Object = DGVRow.Cells(0).Value
            ' The first cell's code picks which entry form opens.
            ' Each is loaded through Pagination_Click: Mono ignores B_N.PerformClick while this modal
            ' window disables the other forms.
            If K = "AR-PY" Then
                If MyPermission(FrmRep.AR_PY, Permission.Edit, "AR_PY") = True Then : Exit Sub : End If
                Dim _F As Form = GetChild("AR_PY", "AR_PY")
                Dim _Child As AR_PY = Nothing
                ' An AR_PY form that is already open is reused, so repeated double-clicks don't
                ' stack copies.
                If IsNothing(_F) Then : _Child = New AR_PY : Else : _Child = _F : End If
                With _Child
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    ' Slot 21 is filled from this row's Entry No just before the new-entry button
                    ' click is replayed.
                    ARR_INDEX(21) = INDEX_NUM("dorvolio_ar_py", DGVRow.Cells("Entry No").Value, "")
                    .Pagination_Click(.B_N, EventArgs.Empty)
                End With
            ElseIf K = "AR-RF" Then
                If MyPermission(FrmRep.AR_PY, Permission.Edit, "AR_RF") = True Then : Exit Sub : End If
                Dim _F As Form = GetChild("AR_RF", "AR_RF")
                Dim _Child As AR_RF = Nothing
                If IsNothing(_F) Then : _Child = New AR_RF : Else : _Child = _F : End If
                With _Child
                    .StartPosition = FormStartPosition.Manual
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    ' AR-RF uses slot 22 and its own table, matching the AR-PY branch above.
                    ARR_INDEX(22) = INDEX_NUM("dorvolio_ar_rf", DGVRow.Cells("Entry No").Value, "")
                    .Pagination_Click(.B_N, EventArgs.Empty)
                End With
            End If
            ' The OK result is set for any row double-click, including rows whose code matches
            ' neither form.
            DialogResult = DialogResult.OK
        End If
    End Sub
    Property Params As List(Of Object)
End Class
