' Handles grid interaction for the payment form. A lookup popup named SHOW returns a selected row,
' which DoubleClick_KeyPress copies into the header field or detail cell that CTRL names before
' closing the popup. Detail edits go to Calculate_Detail, guarded by the Changed flag that
' CellBeginEdit clears. Keys add F5 refresh, Enter navigation and Delete recalculation.
' Double-clicking a read-only cell opens the invoice form at the clicked document.
Imports MT
Imports CustomClass.CustomModule
Partial Public Class AP_PY
    Inherits System.Windows.Forms.Form

#Region "Grid"

    ''' <summary>
    ''' The sender must be the popup's grid. When no row is selected nothing happens and the popup
    ''' stays open.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim SHOW As Form = Controls.Item("SHOW")
        Dim DGV_SHOW As CustomClass.CustomDataGridView = sender
        If DGV_SHOW.SelectedRows.Count > 0 Then
            Dim r As DataGridViewRow = DGV_SHOW.SelectedRows.Item(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' The index goes into slot 10 of ARR_INDEX before B_N is clicked, so the click
                    ' can read it.
                    ARR_INDEX(10) = INDEX_NUM("dorvolio_ap_py", r.Cells(0).Value, "")
                    B_N.PerformClick()
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_VEN
                    T_VEN.Text = r.Cells(0).Value
                    T_VEN_NAME.Text = r.Cells(1).Value
                    T_METH.Text = r.Cells("Payment Method").Value
                    T_CUR.Text = r.Cells("Currency").Value
                    ' The currency is set before Load_Press and Calculate_Master run, so both see
                    ' the vendor's currency.
                    MyCurrency(2) 'HAM CURRENCY
                    Load_Press(r.Cells(0).Value, T_ID.Text.Trim) 'QUYET TOAN CONG NO
                    Calculate_Master()
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_METH
                    T_METH.Text = r.Cells(0).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_ACC
                    T_ACC.Text = r.Cells(0).Value
                    T_ACC_NAME.Text = r.Cells(1).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_ACC_DET
                    ' The lookup fills the detail row holding the current cell. Row 0 takes the
                    ' header class. A later row copies the class of the row above, so row 3 gets
                    ' row 2's Class Id.
                    Dim r1 As DataGridViewRow = DGV.Rows.Item(DGV.CurrentCell.RowIndex)
                    r1.Cells("Account Id").Value = r.Cells(0).Value
                    r1.Cells("Account Name").Value = r.Cells(1).Value
                    If r1.Index = 0 Then
                        r1.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        Dim ro As DataGridViewRow = DGV.Rows.Item(DGV.CurrentCell.RowIndex - 1)
                        r1.Cells("Class Id").Value = ro.Cells("Class Id").Value
                    End If
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_CLA
                    T_CLA.Text = r.Cells(0).Value
                    T_CLA_NAME.Text = r.Cells(1).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_CLA_DET
                    ' Only Class Id changes here. The account cells of the row stay as they were.
                    Dim r1 As DataGridViewRow = DGV.Rows.Item(DGV.CurrentCell.RowIndex)
                    r1.Cells("Class Id").Value = r.Cells(0).Value
                    SHOW.Close()
            End Select
        End If
    End Sub
    Sub DGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5 : BTN_GRID.PerformClick()
            Case Keys.Enter
                Select Case C_TYPE.Text.Trim
                    Case "Purchase Inventory"
                        ' For inventory purchases, Enter in columns 6 to 13 jumps to the first
                        ' cell of the last row. Exit Sub then skips the rest of the handler.
                        If DGV.CurrentCell IsNot Nothing AndAlso {6, 7, 8, 9, 10, 11, 12, 13}.Contains(DGV.CurrentCell.ColumnIndex) Then
                            If DGV.RowCount > 0 Then DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0) : Exit Sub 'cell cuoi cung
                        End If
                    Case "Additional Costing"
                    Case "Apply to GL Account"
                End Select
            Case Keys.Delete
                ' Delete triggers a recalculation for the current cell.
                If DGV.CurrentCell IsNot Nothing Then Calculate_Detail(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex)
        End Select
    End Sub
    Sub DGV_Changed(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        ' Header cells report -1 and are ignored.
        If e.ColumnIndex = -1 Or e.RowIndex = -1 Then Exit Sub
        ' Column 10 clears the flag, so its changes are always recalculated. This holds even when
        ' Calculate_Detail itself writes them.
        If e.ColumnIndex = 10 Then Changed = False
        ' After the first change following CellBeginEdit, later value changes in other columns are
        ' skipped. This stops recalculation writes from recursing.
        If Not Changed Then Changed = True Else Exit Sub
        Calculate_Detail(e.ColumnIndex, e.RowIndex)
    End Sub
    Sub DGV_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DGV.CellBeginEdit
        Changed = False
    End Sub
    Sub DGV_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        If e.RowIndex = -1 Or e.ColumnIndex = -1 Then Exit Sub
        If Not C_TYPE.Text.Trim = "Apply to Purchase Invoice" Then Exit Sub
        ' Only read-only columns open the invoice. When MyPermission returns True, the handler
        ' exits.
        If DGV.Columns(e.ColumnIndex).ReadOnly Then
            If MyPermission(FrmRep._NULL, Permission._NULL, "AP_IN") Then Exit Sub 'MyPermission AP_IN
            Dim r As DataGridViewRow = DGV.Rows.Item(e.RowIndex)
            Dim SHOW As Form = GetChild("AP_IN", "AP_IN") : Dim frm As AP_IN = Nothing
            ' An open invoice child form is reused instead of creating a second one.
            If IsNothing(SHOW) Then frm = New AP_IN Else frm = SHOW
            With frm
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = FormWindowState.Normal
                ' Slot 7 holds the invoice index that the following B_N click reads.
                ARR_INDEX(7) = INDEX_NUM("dorvolio_ap_in", r.Cells(0).Value, "")
                .B_N.PerformClick()
            End With
        End If
    End Sub
#End Region

    Sub Prefix_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C_PREFIX.MouseDown
        ' The prefix list is refreshed on every mouse press, before the dropdown opens.
        Prefix_Refresh(sender)
    End Sub

    Sub AP_PY_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

End Class
