' Provides the lookup pickers for the detail grid DGV on the AR_RET form. BTN_GRID opens a modal
' CustomClass.DIALOG chosen by the button's Tag, passing a stored procedure name and two
' parameters, and copies the chosen result row back into the current grid row. Some pickers also
' carry Class, AC or Location values down from the row above. While a cell is being edited, F5
' runs that same button path, and F12 opens a SHOW picker inside this form next to the cell. The
' shared CTRL field records which lookup is open, so Temp_AddNew and Temp_Form_Closing know what
' to add and where to put focus back, and a chosen row is handled by DoubleClick_KeyPress.
Imports CustomClass.CustomModule

Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form

    Public Sub BTN_GRID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            ' CRow is taken from DGV.CurrentCell, so a grid with no current cell throws here and
            ' the Catch block reports it. Every branch writes into CRow only when the dialog
            ' returns OK, so cancelling leaves the row unchanged.
            Dim CRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            ' The Tag is matched as a string. A Tag that matches no case changes nothing but still
            ' reaches EndEdit and Select below.
            Select Case BTN_GRID.Tag
                Case "Item Id"
                    Dim LIST As New CustomClass.DIALOG
                    With LIST
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        ' The picker gets the cell's current value and the literal "TRUE" as its
                        ' two parameters; how they are used is up to the stored procedure.
                        .Pro_Param.Add(CRow.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' The result is read by column position: column 0 holds the id and
                            ' column 1 the name, whatever the picker's columns are called.
                            Dim CR As DataGridViewRow = .dgv.SelectedRows(0)
                            CRow.Cells("Item Id").Value = CR.Cells(0).Value
                            CRow.Cells("Item Name").Value = CR.Cells(1).Value
                            ' The first row takes its Class Id from the header box T_CLA, and each
                            ' later row copies it from the row directly above. For example,
                            ' picking an item on row 3 copies Class Id from row 2, so one header
                            ' class spreads down the lines as they are filled.
                            If CRow.Index = 0 Then
                                CRow.Cells("Class Id").Value = T_CLA.Text.Trim
                            Else
                                Dim BR As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                CRow.Cells("Class Id").Value = BR.Cells("Class Id").Value
                                ' Under "Additional Costing" the AC pair is carried down from the
                                ' row above; under any other type Location Id is carried down
                                ' instead.
                                If C_TYPE.Text.Trim = "Additional Costing" Then
                                    CRow.Cells("AC Id").Value = BR.Cells("AC Id").Value
                                    CRow.Cells("AC Name").Value = BR.Cells("AC Name").Value
                                Else
                                    CRow.Cells("Location Id").Value = BR.Cells("Location Id").Value
                                End If
                            End If
                        End If
                    End With
                Case "AC Id"
                    Dim LIST As New CustomClass.DIALOG
                    With LIST
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SYS_ADD_COST"
                        .Pro_Param.Add(CRow.Cells("AC Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim CR As DataGridViewRow = .dgv.SelectedRows(0)
                            CRow.Cells("AC Id").Value = CR.Cells(0).Value
                            CRow.Cells("AC Name").Value = CR.Cells(1).Value
                        End If
                    End With
                Case "Batch No"
                    Dim LIST As New CustomClass.DIALOG
                    With LIST
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_BATCH"
                        .Pro_Param.Add(CRow.Cells("Batch No").Value)
                        ' The second parameter here is the row's Item Id (through NullOK) rather
                        ' than "TRUE". The chosen batch also sets Location Id from result column
                        ' 1.
                        .Pro_Param.Add(NullOK(CRow.Cells("Item Id").Value))
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim CR As DataGridViewRow = .dgv.SelectedRows(0)
                            CRow.Cells("Batch No").Value = CR.Cells(0).Value
                            CRow.Cells("Location Id").Value = CR.Cells(1).Value
                        End If
                    End With
                Case "Description"
                    ' Description has no stored procedure; it is edited as free text in a DESC
                    ' dialog, and trailing spaces are trimmed on the way in and on the way out.
                    Dim GC As DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                    Dim LIST As New CustomClass.DESC(NullOK(GC.Value).TrimEnd)
                    If LIST.ShowDialog = Windows.Forms.DialogResult.OK Then
                        GC.Value = LIST.T_DESC.Text.TrimEnd
                    End If
                Case "Location Id"
                    Dim LIST As New CustomClass.DIALOG
                    With LIST
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(CRow.Cells("Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim CR As DataGridViewRow = .dgv.SelectedRows(0)
                            CRow.Cells("Location Id").Value = CR.Cells(0).Value
                        End If
                    End With
                Case "Class Id"
                    Dim LIST As New CustomClass.DIALOG
                    With LIST
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(CRow.Cells("Class Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim CR As DataGridViewRow = .dgv.SelectedRows(0)
                            CRow.Cells("Class Id").Value = CR.Cells(0).Value
                        End If
                    End With
                Case "Uom Id"
                    Dim LIST As New CustomClass.DIALOG
                    With LIST
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        ' Both parameters go through NullOK, and the second is the row's Item Id,
                        ' so the units offered depend on the item already chosen.
                        .Pro_Param.Add(NullOK(CRow.Cells("Uom Id").Value))
                        .Pro_Param.Add(NullOK(CRow.Cells("Item Id").Value))
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim CR As DataGridViewRow = .dgv.SelectedRows(0)
                            CRow.Cells("Uom Id").Value = CR.Cells(0).Value
                        End If
                    End With
                Case "Account Id"
                    Dim LIST As New CustomClass.DIALOG
                    With LIST
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(CRow.Cells("Account Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim CR As DataGridViewRow = .dgv.SelectedRows(0)
                            CRow.Cells("Account Id").Value = CR.Cells(0).Value
                            CRow.Cells("Account Name").Value = CR.Cells(1).Value
                            ' This is the same class carry-down rule as for Item Id, without the
                            ' AC or Location copying.
                            If CRow.Index = 0 Then
                                CRow.Cells("Class Id").Value = T_CLA.Text.Trim
                            Else
                                Dim BR As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                CRow.Cells("Class Id").Value = BR.Cells("Class Id").Value
                            End If
                        End If
                    End With
                Case "Tax Code"
                    Dim LIST As New CustomClass.DIALOG
                    With LIST
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_TC"
                        .Pro_Param.Add(CRow.Cells("Tax Code").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim CR As DataGridViewRow = .dgv.SelectedRows(0)
                            ' Changed is cleared before Tax Code is written, and the
                            ' recalculations run only after it, so they use the new code:
                            ' Calculate_Detail with 15 for the current row, then Calculate_Tax.
                            Changed = False
                            CRow.Cells("Tax Code").Value = CR.Cells(0).Value
                            Calculate_Detail(15, DGV.CurrentCell.RowIndex)
                            Calculate_Tax()
                        End If
                    End With
            End Select
            ' EndEdit commits whatever the picker wrote, and Select returns focus to the grid
            ' whether or not a lookup ran.
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            ' A failure is shown through Loading_Message instead of being rethrown, so the form
            ' stays open.
            Loading_Message(MSG_TYPE.Err, MSG_KEY.NG, ex.Message)
        End Try
    End Sub

    Public Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        ' The grid can hand back an editing box that was used before, so the handler is removed
        ' before it is added again. This keeps a single OnKeyDownCell subscription and stops one
        ' key press from firing twice.
        If TXT_GRID.IsHandleCreated Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub

    Public Sub OnKeyDownCell(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            ' F5 goes through PerformClick, so the keyboard and the button share the modal lookup
            ' chosen by BTN_GRID.Tag.
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim SHOW As New CustomClass.SHOW
                With SHOW
                    ' With TopLevel False the SHOW form can be added as a child control of this
                    ' form, and it is given the editing text box through Pro_TextBox.
                    .TopLevel = False
                    .Pro_TextBox = TXT_GRID
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    Dim SHOW_DGV As CustomClass.CustomDataGridView = TryCast(.Controls("dgv"), CustomClass.CustomDataGridView)
                    ' These handlers are wired before the lookup is chosen. Closing gives focus
                    ' back according to CTRL, and both a double-click and Enter in the picker grid
                    ' lead to DoubleClick_KeyPress.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler SHOW_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler SHOW_DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                    ' Here the editing box's Tag picks the procedure and CTRL records which lookup
                    ' is open. The typed text, trimmed, is the first parameter.
                    Select Case TXT_GRID.Tag
                        Case "Item Id"
                            CTRL = CTRL_KEYPRESS.T_ITE
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Location Id"
                            CTRL = CTRL_KEYPRESS.T_LOC
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Class Id"
                            CTRL = CTRL_KEYPRESS.T_CLA_DET
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Uom Id"
                            CTRL = CTRL_KEYPRESS.T_ITE_UOM
                            Dim CRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            ' The item parameter is read from the row's first cell by position,
                            ' through NullOK, while the button path reads the "Item Id" cell by
                            ' name.
                            .Pro_Param.Add(NullOK(CRow.Cells(0).Value))
                        Case "Account Id"
                            CTRL = CTRL_KEYPRESS.T_ACC_DET
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "AC Id"
                            CTRL = CTRL_KEYPRESS.T_AC
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SYS_ADD_COST"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Tax Code"
                            CTRL = CTRL_KEYPRESS.T_TC_DET
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_TC"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case Else
                            ' These four columns have no F12 picker, so the method leaves. Any
                            ' other unmatched Tag moves the current cell to the first cell of the
                            ' last row and leaves.
                            If (TXT_GRID.Tag = "Item Name") Or (TXT_GRID.Tag = "Description") Or (TXT_GRID.Tag = "Batch No") Or (TXT_GRID.Tag = "Type Name") Then Exit Sub
                            If DGV.RowCount > 0 Then
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                Exit Sub
                            End If
                    End Select

                    Me.Controls.Add(SHOW)
                    ' GetCellDisplayRectangle returns coordinates relative to the grid, so
                    ' DGV.Left and DGV.Top are added to place the picker in form coordinates.
                    Dim rect As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                    ' If the cell's top is below the grid's middle, the picker fills the space
                    ' above the cell; otherwise it fills the space below. With DGV height 400 and
                    ' a cell at Y 300: since 300 > 200, the picker is 300 high and starts at the
                    ' grid's top. With Y 50 and height 22, it is 400 - 72 + 1 = 329 high and
                    ' starts at 71, overlapping the cell's last pixel.
                    If rect.Y > (DGV.Height / 2) Then
                        SHOW.Size = New Size(DGV.Width - rect.Left, rect.Y)
                        SHOW.Location = New Point(rect.X + DGV.Left, 0 + DGV.Top)
                    Else
                        SHOW.Size = New Size(DGV.Width - rect.Left, DGV.Height - rect.Bottom + 1)
                        SHOW.Location = New Point(rect.X + DGV.Left, (rect.Y + rect.Height) - 1 + DGV.Top)
                    End If
                    SHOW.BringToFront()
                    SHOW.Show()
                    SHOW.DGV.Focus()
                    ' The row count is read after Show. With 0 rows the picker closes, which runs
                    ' Temp_Form_Closing, and a notice is shown. With exactly 1 row it is picked at
                    ' once as if double-clicked. With more rows the picker stays open for the user
                    ' to choose.
                    Select Case SHOW.DGV.RowCount
                        Case 0
                            SHOW.Close()
                            Loading_Message(MSG_TYPE.War, MSG_KEY.Notice)
                        Case 1
                            DoubleClick_KeyPress(SHOW_DGV)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.NG, ex.Message)
        End Try
    End Sub

    Public Sub Temp_AddNew(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The open picker is found by the control name "SHOW", closed, and the form repainted
        ' before an add routine opens. Only the CTRL values listed here do anything. A detail-grid
        ' class (T_CLA_DET) passes the current row, while the header class passes Nothing.
        TryCast(Me.Controls("SHOW"), Windows.Forms.Form).Close()
        Me.Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_CUS
                MyAddNewCustomer()
            Case CTRL_KEYPRESS.T_EMP
                MyAddNewEmployee()
            Case CTRL_KEYPRESS.T_PRI_COD
                MyAddNewPriceCode()
            Case CTRL_KEYPRESS.T_TERM
                MyAddNewTerm()
            Case CTRL_KEYPRESS.T_CLA
                MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_DET
                MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_SA
                MyAddNewShipAddress()
        End Select
    End Sub

    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' A double-click on a header reports index -1 and is ignored, so only real cells pick a
        ' row.
        If (e.RowIndex <> -1) And (e.ColumnIndex <> -1) Then DoubleClick_KeyPress(sender)
    End Sub

    Public Sub Temp_GridView_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            ' Enter is the only key that picks a row; every other key is left to the grid.
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub

    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        ' Focus goes back to the header text box whose CTRL value is stored. All grid lookups,
        ' such as T_ITE or T_LOC, fall to Else and return focus to DGV.
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_CUS
                T_CUS.Focus()
            Case CTRL_KEYPRESS.T_EMP
                T_EMP.Focus()
            Case CTRL_KEYPRESS.T_PRI_COD
                T_PRI_COD.Focus()
            Case CTRL_KEYPRESS.T_TERM
                T_TERM.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Focus()
            Case CTRL_KEYPRESS.T_SA
                T_SA.Focus()
            Case Else
                DGV.Focus()
                DGV.Select()
        End Select
    End Sub

End Class
