' Fills customer form fields from a lookup grid shown in a child form found under the name SHOW.
' The selector CTRL decides which field receives the pick. A double-click or key press on the grid
' calls DoubleClick_KeyPress, which copies the first cell of the first selected row into the
' matching text box and closes SHOW. The closing handler then returns focus to that same box.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class MT_CUS
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_GRID As System.Windows.Forms.Button
    Private WithEvents TXT_GRID As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Each member names the text box whose lookup is open, and CTRL holds one of these values
    ''' while the lookup is shown.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID
        T_ACC
        T_CUR
        T_PRI_COD
        T_CUS_GRO
        T_CUS_ZONE
        T_TERM
        T_METH
    End Enum
    ''' <summary>
    ''' Returns focus to the box that opened the lookup. For any other CTRL value, focus goes to the
    ''' first control of the selected tab, taken as a CustomDataGridView.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_ACC
                T_ACC.Focus()
            Case CTRL_KEYPRESS.T_CUR
                T_CUR.Focus()
            Case CTRL_KEYPRESS.T_PRI_COD
                T_PRICECODE.Focus()
            Case CTRL_KEYPRESS.T_CUS_GRO
                T_CUS_GRO.Focus()
            Case CTRL_KEYPRESS.T_CUS_ZONE
                T_CUS_ZONE.Focus()
            Case CTRL_KEYPRESS.T_TERM
                T_TERM.Focus()
            Case CTRL_KEYPRESS.T_METH
                T_METH.Focus()
            Case Else
                Dim DGV = TryCast(TC.SelectedTab.Controls(0), CustomDataGridView)
                DGV.Focus() : DGV.Select()
        End Select
    End Sub
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim SHOW = TryCast(Me.Controls("SHOW"), Form), DGV = TryCast(sender, CustomDataGridView)
        ' With no selected row, nothing is written and SHOW stays open.
        If DGV.SelectedRows.Count > 0 Then
            Dim R As DataGridViewRow = DGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' An ID pick does not fill a text box. It stores the INDEX_NUM result for the
                    ' first cell's value in ARR_INDEX(2) and then clicks B_N.
                    ARR_INDEX(2) = INDEX_NUM("dorvolio_mt_cus", R.Cells(0).Value, "")
                    B_N.PerformClick() : SHOW.Close()
                Case CTRL_KEYPRESS.T_ACC
                    T_ACC.Text = R.Cells(0).Value
                    T_ACC_NAME.Text = NullOK(R.Cells(1).Value)
                Case CTRL_KEYPRESS.T_CUR
                    T_CUR.Text = R.Cells(0).Value
                Case CTRL_KEYPRESS.T_PRI_COD
                    T_PRICECODE.Text = R.Cells(0).Value
                Case CTRL_KEYPRESS.T_CUS_GRO
                    T_CUS_GRO.Text = R.Cells(0).Value
                    ' Picking a customer group also fills the account fields from that group's
                    ' AR-GRO account setting. With no matching row, the account boxes keep their
                    ' current values.
                    Dim TABLE = "dorvolio_mt_acc_set T1 LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id"
                    Dim FIELDS = "COALESCE(T1.var_accid,'') AS 'var_accid', COALESCE(T2.var_name,'') AS 'var_name'"
                    Dim DT = GetTable(TABLE, FIELDS, Nothing, New Object() {"T1.var_type", "=", "AR-GRO", "AND", "T1.var_groupid", "=", T_CUS_GRO.Text.Trim()}, Nothing, Nothing)
                    If DT.Rows.Count > 0 Then T_ACC.Text = DT(0).Item(0) : T_ACC_NAME.Text = DT(0).Item(1)
                Case CTRL_KEYPRESS.T_CUS_ZONE
                    T_CUS_ZONE.Text = R.Cells(0).Value
                Case CTRL_KEYPRESS.T_TERM
                    T_TERM.Text = R.Cells(0).Value
                Case CTRL_KEYPRESS.T_METH
                    T_METH.Text = R.Cells(0).Value
            End Select
            SHOW.Close()
        End If
    End Sub

    Sub MT_CUS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Puts the form's top edge at 0 when it loads.
        MyIcon(Me) : Me.Top = 0
        MyOverFlowMenuStrip(MAIN)
    End Sub
End Class
