' Handles a pick from a lookup grid and sets up the form on load. The first cell of the grid's
' first selected row goes, by the current CTRL value, either to an index stored in ARR_INDEX
' followed by a click on B_N, or into one text box. The form found in Controls("SHOW") is then
' closed.
Imports CustomClass

Partial Public Class MT_EMP
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox
    Enum CTRL_KEYPRESS
        T_ID
        T_ACC
        T_PRI_COD
        ''' <summary>
        ''' T_POS takes T_PRI_COD's value (1), so both names match the same Case, and T_CUS_GRO
        ''' continues from 2.
        ''' </summary>
        T_POS = T_PRI_COD
        T_CUS_GRO
        T_TERM
        T_METH
    End Enum

    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim LookupForm As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim LookupGrid As CustomDataGridView = TryCast(sender, CustomDataGridView)
        ' With no selected row nothing is written and the lookup form stays open.
        If LookupGrid.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = LookupGrid.SelectedRows(0)
            ' T_ACC has no Case, so for it the pick only closes the form.
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID : ARR_INDEX(0) = INDEX_NUM("dorvolio_mt_emp", CStr(row.Cells(0).Value), "") : B_N.PerformClick() : LookupForm.Close()
                Case CTRL_KEYPRESS.T_PRI_COD : T_POS.Text = CStr(row.Cells(0).Value)
                Case CTRL_KEYPRESS.T_CUS_GRO : T_CUS_GRO.Text = CStr(row.Cells(0).Value)
                Case CTRL_KEYPRESS.T_TERM : T_TERM.Text = CStr(row.Cells(0).Value)
                Case CTRL_KEYPRESS.T_METH : T_METH.Text = CStr(row.Cells(0).Value)
            End Select
            LookupForm.Close()
        End If
    End Sub

    Public Sub MT_EMP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
        ' Sets the form's top edge to coordinate 0 each time it loads.
        Me.Top = 0
    End Sub

End Class
