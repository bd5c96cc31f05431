' Handles lookup picks for the vendor form. CTRL holds a CTRL_KEYPRESS value naming the field that
' opened the lookup popup, and both methods branch on it, so it must be set before the popup is
' shown. DoubleClick_KeyPress copies the picked grid row into that field and closes the popup.
' Temp_Form_Closing, a FormClosing handler, then moves focus back to the same field.
Imports CustomClass
Partial Public Class MT_VEN
    Inherits Form
    Public Enum CTRL_KEYPRESS
        T_ID = 0
        T_ACC = 1
        T_CUR = 2
        T_PRI_COD = 3
        T_CUS_GRO = 4
        T_TERM = 5
        T_METH = 6
    End Enum
    ''' <summary>
    ''' Values with no case of their own here, such as T_PRI_COD, fall to Case Else, which focuses
    ''' the grid that must be the first control of the selected tab page.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID : T_ID.Focus()
            Case CTRL_KEYPRESS.T_ACC : T_ACC.Focus()
            Case CTRL_KEYPRESS.T_CUR : T_CUR.Focus()
            Case CTRL_KEYPRESS.T_CUS_GRO : T_CUS_GRO.Focus()
            Case CTRL_KEYPRESS.T_TERM : T_TERM.Focus()
            Case CTRL_KEYPRESS.T_METH : T_METH.Focus()
            Case Else
                With TryCast(TC.SelectedTab.Controls(0), CustomDataGridView)
                    .Focus() : .Select()
                End With
        End Select
    End Sub
    ''' <summary>
    ''' The popup is found by the name SHOW among this form's controls. With no selected row,
    ''' nothing changes and the popup stays open.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim f = TryCast(Me.Controls("SHOW"), Form)
        Dim dgv = TryCast(sender, CustomDataGridView)
        If dgv.SelectedRows.Count > 0 Then
            Dim r As DataGridViewRow = dgv.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ARR_INDEX(1) = INDEX_NUM("dorvolio_mt_ven", r.Cells(0).Value, "")
                    B_N.PerformClick() : f.Close()
                Case CTRL_KEYPRESS.T_ACC
                    T_ACC.Text = r.Cells(0).Value : T_ACC_NAME.Text = NullOK(r.Cells(1).Value)
                Case CTRL_KEYPRESS.T_CUR : T_CUR.Text = r.Cells(0).Value
                Case CTRL_KEYPRESS.T_CUS_GRO
                    T_CUS_GRO.Text = r.Cells(0).Value
                    ' Choosing a group also fills the account from the AP-GRO account set row for
                    ' that group. COALESCE turns missing values into empty strings, and with no
                    ' matching row the account fields keep their earlier text.
                    Dim dt = GetTable("dorvolio_mt_acc_set T1 LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id", "COALESCE(T1.var_accid,'') AS 'var_accid', COALESCE(T2.var_name,'') AS 'var_name'", Nothing, New Object() {"T1.var_type", "=", "AP-GRO", "AND", "T1.var_groupid", "=", T_CUS_GRO.Text.Trim()}, Nothing, Nothing)
                    If dt.Rows.Count > 0 Then
                        T_ACC.Text = dt(0)(0) : T_ACC_NAME.Text = dt(0)(1)
                    End If
                Case CTRL_KEYPRESS.T_TERM : T_TERM.Text = r.Cells(0).Value
                Case CTRL_KEYPRESS.T_METH : T_METH.Text = r.Cells(0).Value
            End Select
            f.Close()
        End If
    End Sub
    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox
    Public Sub MT_VEN_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN) : Me.Top = 0
    End Sub

End Class
