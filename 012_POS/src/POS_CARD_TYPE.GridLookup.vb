Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class POS_CARD_TYPE
    Inherits System.Windows.Forms.Form

    ''' <summary>The text box whose lookup list (SHOW) is open.</summary>
    Enum CTRL_KEYPRESS
        T_ID
        T_ACC_PAY
        T_ACC_POINT
        T_ACC_DIS
        T_ACC_SVC
    End Enum

    ''' <summary>
    ''' The lookup button of the grid on the open tab (BTN_GRID; its Tag is the column): items, their
    ''' units of measure and currencies, written into the current line.
    ''' </summary>
    Private Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim GRID As DataGridView = {DGV_DIS, DGV_PMT, DGV_PC, DGV_IPP}.FirstOrDefault(Function(g) g.att_Button Is BTN_GRID)
            If IsNothing(GRID) OrElse IsNothing(GRID.CurrentCell) Then Exit Sub
            Dim ROW As DataGridViewRow = GRID.Rows(GRID.CurrentCell.RowIndex)
            Dim DIA As New DIALOG
            Select Case BTN_GRID.Tag
                Case "Item ID"
                    DIA.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                    DIA.Pro_Param.Add(NullOK(ROW.Cells("Item ID").Value))
                    DIA.Pro_Param.Add("TRUE")
                    DIA.Pro_Param.Add("TRUE")
                Case "UOM Code"
                    DIA.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                    DIA.Pro_Param.Add(NullOK(ROW.Cells("UOM Code").Value))
                    DIA.Pro_Param.Add(NullOK(ROW.Cells("Item ID").Value))
                Case "Currency Code"
                    DIA.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                    DIA.Pro_Param.Add(NullOK(ROW.Cells("Currency Code").Value))
                    DIA.Pro_Param.Add("TRUE")
                Case Else
                    Exit Sub
            End Select
            If DIA.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            With DIA.dgv.SelectedRows(0)
                ROW.Cells(BTN_GRID.Tag).Value = .Cells(0).Value
                If BTN_GRID.Tag = "Item ID" Then ROW.Cells("Item Name").Value = .Cells(1).Value
            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.SYSTEM_ERROR, ex.Message)
        End Try
    End Sub
End Class
