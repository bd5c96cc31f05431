' Runs keyboard and mouse handling for a form with header text boxes and a detail grid. F12 opens
' an embedded SHOW lookup form over the grid, and the row picked there is written back into header
' boxes or into the current grid row. The shared CTRL field carries the lookup context, and the
' selection, add-new and closing handlers all read it. Grid edits rerun Calculate_Detail, gated by
' the Changed flag that CellBeginEdit clears. Double-clicking a read-only cell opens the related
' invoice in another child form.
Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Partial Public Class AR_PY
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Its Tag text decides which lookup F12 opens from the grid, and its trimmed Text is passed as
    ''' the first lookup parameter.
    ''' </summary>
    WithEvents TXT_GRID As TextBox
    ''' <summary>
    ''' sender is late-bound and used as a control with Left and Bottom. F5 has the same effect as
    ''' clicking BTN_GRID.
    ''' </summary>
    Public Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.F5 Then
            BTN_GRID.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            Dim X As Integer = sender.Left
            ' A lookup opened from T_METH lines up with T_ACC's left edge instead of its own.
            If sender Is T_METH Then X = T_ACC.Left
            Dim Temp As SHOW = New SHOW With {.TopLevel = False, .Pro_TextBox = sender, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
            Temp.Location = New Point(X, sender.Bottom - 1)
            Temp.Width = DGV.Right - X
            ' The popup's grid is found by the control name "dgv", so that name must match inside
            ' SHOW for the handlers below to attach.
            Dim Temp_DGV As CustomDataGridView = TryCast(Temp.Controls("dgv"), CustomDataGridView)
            AddHandler Temp.FormClosing, AddressOf Temp_Form_Closing
            AddHandler Temp_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
            AddHandler Temp_DGV.KeyDown, AddressOf Temp_GridView_KeyDown
            AddHandler Temp.B_ADD.Click, AddressOf Temp_AddNew
            ' Only the account and class columns open a lookup. Those cases set CTRL, which the
            ' later handlers need to route the chosen row back into the current grid row.
            Select Case TXT_GRID.Tag
                Case "Account Id"
                    CTRL = CTRL_KEYPRESS.T_ACC_DET
                    Temp.Pro_AddNew = True
                    Temp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp.Pro_Param.Add(TXT_GRID.Text.Trim)
                    Temp.Pro_Param.Add("TRUE")
                Case "Class Id"
                    CTRL = CTRL_KEYPRESS.T_CLA_DET
                    Temp.Pro_AddNew = True
                    Temp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    Temp.Pro_Param.Add(TXT_GRID.Text.Trim)
                    Temp.Pro_Param.Add("TRUE")
                Case "Item Name", "Description"
                    Exit Sub
                Case Else
                    ' Any other column shows no popup and instead moves the current cell to the
                    ' first cell of the last row.
                    If DGV.RowCount > 0 Then
                        DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    End If
                    Exit Sub
            End Select

            Me.Controls.Add(Temp)
            Dim CELL_RECTANGLE As Rectangle = DGV.GetCellDisplayRectangle( _
                DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)

            ' The popup opens above or below the current cell, whichever side has more room. For
            ' example, with a grid 400 high and a cell at Y 250, 250 > 200, so the popup fills
            ' rows 0–250 from the grid's top. With a cell at Y 100 and Bottom 120, it is 281 high
            ' (400-120+1) and starts at 119 below the grid's top.
            If CELL_RECTANGLE.Y > (DGV.Height / 2) Then
                temp.Size = New Size(DGV.Width - CELL_RECTANGLE.Left, CELL_RECTANGLE.Y)
                temp.Location = New Point(CELL_RECTANGLE.X + DGV.Left, 0 + DGV.Top)
            Else
                temp.Size = New Size(DGV.Width - CELL_RECTANGLE.Left, DGV.Height - CELL_RECTANGLE.Bottom + 1)
                temp.Location = New Point(CELL_RECTANGLE.X + DGV.Left, CELL_RECTANGLE.Y + CELL_RECTANGLE.Height - 1 + DGV.Top)

            End If

            temp.BringToFront()
            temp.Show()
            temp.DGV.Focus()
            With temp.DGV
                ' An empty result closes the popup and shows message 3,12. A single row is picked
                ' at once, as if it were double-clicked.
                Select Case .RowCount
                    Case 0
                        Temp.Close() : Loading_Message(3, 12)
                    Case 1
                        DoubleClick_KeyPress(Temp_DGV)
                End Select
            End With
        End If
    End Sub
    ''' <summary>
    ''' Closes the popup, then opens the add-new routine for the current CTRL context. The grid-row
    ''' cases pass the current detail row so the new record can go into it.
    ''' </summary>
    Public Sub Temp_AddNew(sender As Object, e As EventArgs)
        Dim T As Form = TryCast(Controls("SHOW"), Form)
        T.Close() : Me.Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_CUS_DET
                MyAddNewCustomer()
            Case CTRL_KEYPRESS.T_EMP_DET
                MyAddNewEmployee()
            Case CTRL_KEYPRESS.TXT_CLA
                MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_DET
                MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.TXT_ACC
                MyAddNewAccount(Nothing)
            Case CTRL_KEYPRESS.T_ACC_DET
                MyAddNewAccount(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_METH
                MyAddNewMethod()
        End Select
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Clicks on a header (index -1) are ignored.
        If (e.RowIndex <> -1) And (e.ColumnIndex <> -1) Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Returns focus to the header box that opened the lookup. The grid contexts (T_ACC_DET,
    ''' T_CLA_DET) fall to Else and refocus the detail grid.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_CUS_DET
                T_CUS.Focus()
            Case CTRL_KEYPRESS.T_EMP_DET
                T_EMP.Focus()
            Case CTRL_KEYPRESS.T_METH
                T_METH.Focus()
            Case CTRL_KEYPRESS.TXT_ACC : T_ACC.Focus()
            Case CTRL_KEYPRESS.TXT_CLA : T_CLA.Focus()
            Case Else : DGV.Focus() : DGV.Select()
        End Select
    End Sub
    ''' <summary>
    ''' Uses only the first selected row of the popup grid. When no row is selected, nothing happens
    ''' and the popup stays open. Each branch closes the popup itself.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim T As Form = TryCast(Controls("SHOW"), Form)
        Dim Temp_DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If Temp_DGV.SelectedRows.Count > 0 Then
            Dim R As DataGridViewRow = Temp_DGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ARR_INDEX(21) = INDEX_NUM("dorvolio_ar_py", R.Cells(0).Value, "")
                    B_N.PerformClick()
                    T.Close()
                ' Choosing a customer also fills the method and currency from named columns, and
                ' then reloads and recalculates.
                Case CTRL_KEYPRESS.T_CUS_DET
                    T_CUS.Text = R.Cells(0).Value
                    T_CUS_NAME.Text = R.Cells(1).Value
                    T_METH.Text = R.Cells("Payment Method").Value
                    T_CUR.Text = R.Cells("Currency").Value
                    MyCurrency(2)
                    Load_Press(R.Cells(0).Value, T_ID.Text.Trim)
                    Calculate_Master()
                    T.Close()
                Case CTRL_KEYPRESS.T_EMP_DET
                    T_EMP.Text = R.Cells(0).Value
                    T_EMP_NAME.Text = R.Cells(1).Value
                    T.Close()
                Case CTRL_KEYPRESS.T_METH
                    T_METH.Text = R.Cells(0).Value
                    T.Close()
                Case CTRL_KEYPRESS.TXT_ACC
                    T_ACC.Text = R.Cells(0).Value
                    T_ACC_NAME.Text = R.Cells(1).Value
                    T.Close()
                Case CTRL_KEYPRESS.T_ACC_DET
                    Dim CR As DataGridViewRow = DGV.Rows( _
                        DGV.CurrentCell.RowIndex)
                    CR.Cells("Account Id").Value = R.Cells(0).Value
                    CR.Cells("Account Name").Value = R.Cells(1).Value
                    ' The first grid row takes its Class Id from the header T_CLA. Any later row
                    ' copies the Class Id of the row above it, so for current row 3 the value
                    ' comes from row 2.
                    If CR.Index = 0 Then
                        CR.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else : Dim _R As DataGridViewRow = DGV.Rows( _
                                 DGV.CurrentCell.RowIndex - 1)
                        CR.Cells("Class Id").Value = _R.Cells("Class Id").Value
                    End If
                    T.Close()
                Case CTRL_KEYPRESS.TXT_CLA
                    T_CLA.Text = R.Cells(0).Value
                    T_CLA_NAME.Text = R.Cells(1).Value
                    T.Close()
                Case CTRL_KEYPRESS.T_CLA_DET
                    Dim CR As DataGridViewRow = DGV.Rows( _
                        DGV.CurrentCell.RowIndex)
                    CR.Cells("Class Id").Value = R.Cells(0).Value
                    T.Close()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Enter takes no action here.
    ''' </summary>
    Public Sub DGV_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                BTN_GRID.PerformClick()

            Case Keys.Enter
                Exit Sub
            Case Keys.Delete
                ' Delete recalculates the totals for the current cell's row and column.
                If DGV.CurrentCell IsNot Nothing Then Calculate_Detail(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex)
        End Select
    End Sub
    ''' <summary>
    ''' Changed stops recalculation while it is True, so a value change, including one raised during
    ''' Calculate_Detail, recalculates only once per edit. Column 10 clears the flag first, so it
    ''' always recalculates.
    ''' </summary>
    Public Sub DGV_Changed(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If (e.ColumnIndex <> -1) And (e.RowIndex <> -1) Then
            If e.ColumnIndex = 10 Then Changed = False
            If Changed = False Then
                Changed = True
                Calculate_Detail(e.ColumnIndex, e.RowIndex)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears the flag so the next committed value triggers one recalculation.
    ''' </summary>
    Public Sub DGV_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DGV.CellBeginEdit
        Changed = False
    End Sub
    Public Sub DGV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        ' Drill-down works only for the "Apply to Sale Invoice" type and only on read-only
        ' columns.
        If (e.RowIndex <> -1) And (e.ColumnIndex <> -1) And _
            (C_TYPE.Text.Trim = "Apply to Sale Invoice") Then
            If DGV.Columns(e.ColumnIndex).ReadOnly Then
                ' A True result from MyPermission stops the drill-down.
                If MyPermission(0, 0, "AR_IN") Then Exit Sub
                Dim DGVR As DataGridViewRow = DGV.Rows(e.RowIndex)
                Dim Frm As Form = GetChild("AR_IN", "AR_IN")
                Dim FRM_CHILD As AR_IN = Nothing
                ' An existing AR_IN child is reused if GetChild finds one. Otherwise a new form is
                ' created.
                If IsNothing(Frm) Then : FRM_CHILD = New AR_IN
                Else : FRM_CHILD = Frm
                End If
                With FRM_CHILD
                    .BringToFront() : .MdiParent = F : .Show()
                    .WindowState = FormWindowState.Normal
                    ' Sets ARR_INDEX(14) from the row's first cell before clicking B_N, so the
                    ' invoice form reads it.
                    ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", _
                                                     DGVR.Cells(0).Value, "")
                    .B_N.PerformClick()
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the prefix list on mouse-down, before the combo box shows its items.
    ''' </summary>
    Public Sub Prefix_MouseDown(sender As Object, e As MouseEventArgs) Handles C_PREFIX.MouseDown
        Prefix_Refresh(TryCast(sender, ComboBox))
    End Sub
    Public Sub AR_PY_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub
End Class
