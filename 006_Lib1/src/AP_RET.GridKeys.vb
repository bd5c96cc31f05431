' Handles keys, clicks and edits on the detail grid DGV and its pop-up lookups. F12 opens a SHOW
' form embedded over the grid; the lookup procedure is picked from TXT_GRID.Tag, and the shared
' CTRL field records which field the lookup fills. A double-click or Enter in the lookup grid
' sends control to DoubleClick_KeyPress. It copies the chosen row into header boxes or the current
' detail row, as CTRL says, then closes the lookup. Temp_Form_Closing then reads the same CTRL to
' move focus back. Edits and clicks on certain columns, which differ by C_TYPE, rerun
' Calculate_Detail and Calculate_Tax.
Imports System.ComponentModel
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AP_RET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' F5 forwards to BTN_GRID. F12 builds a lookup whose setup depends on the column named in
    ''' TXT_GRID.Tag. Any exception, including one from a missing grid or cell, is shown through
    ''' Loading_Message rather than thrown.
    ''' </summary>
    Sub OnKeyDownCell(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim Temp_Form As New SHOW
                With Temp_Form
                    ' A form must not be top-level before it can be added to this form's Controls
                    ' later on, where it sits as a child control over the grid.
                    .TopLevel = False
                    .Pro_TextBox = TXT_GRID
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

                    ' The handlers wired below expect SHOW to hold a CustomDataGridView named dgv.
                    ' CTRL must be set in the Select that follows before any of these handlers can
                    ' run.
                    Dim GRID As CustomDataGridView = TryCast(.Controls.Item("dgv"), CustomDataGridView)

                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler GRID.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler GRID.KeyDown, AddressOf Temp_GridView_KeyDown

                    ' Each lookup case sets CTRL, names the procedure and passes the typed text as
                    ' the first parameter. All cases but Uom Id pass "TRUE" as the second.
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
                            ' For Uom Id, the second parameter is column 0 of the current detail
                            ' row, passed through NullOK, instead of "TRUE".
                            Dim INDEX As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add(NullOK(INDEX.Cells(0).Value))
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
                        ' Free-text columns get no lookup at all.
                        Case "Item Name", "Description", "Batch No", "Type Name"
                            Exit Sub
                        Case Else
                            ' Any other column moves the current cell to column 0 of the last row
                            ' and opens nothing, provided the grid has rows.
                            If DGV.RowCount > 0 Then
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                Exit Sub
                            End If
                    End Select

                    Controls.Add(Temp_Form)

                    ' The lookup spans from the cell's left edge to the grid's right edge. If the
                    ' cell sits in the lower half, the lookup fills the space above it. Example:
                    ' with height 400 and Y=250 (more than 200), the size is 250 high at DGV.Top.
                    ' Otherwise it fills the space below: with Y=100 and Bottom=122, the height is
                    ' 400-122+1=279 and the top is 121+DGV.Top, overlapping the cell by one pixel.
                    Dim LocationRect As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)

                    If LocationRect.Y > DGV.Height / 2 Then
                        .Size = New Size(DGV.Width - LocationRect.Left, LocationRect.Y)
                        .Location = New Point(LocationRect.X + DGV.Left, 0 + DGV.Top)
                    Else
                        .Size = New Size(DGV.Width - LocationRect.Left, DGV.Height - LocationRect.Bottom + 1)
                        .Location = New Point(LocationRect.X + DGV.Left, LocationRect.Y + LocationRect.Height - 1 + DGV.Top)
                    End If

                    .BringToFront()
                    .Show()
                    .DGV.Focus()

                    ' The row count is checked only after Show, so the lookup's grid is filled.
                    ' With zero rows the lookup closes and a message is shown. With exactly one
                    ' row, that row is applied at once, as if it had been double-clicked.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.MSG_INFORMATION, MSG_KEY.MSG_NO_RECORD_GRID)
                        Case 1
                            DoubleClick_KeyPress(GRID)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_ERROR, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the embedded lookup by the control name SHOW and closes it. It repaints, then opens
    ''' the add-new routine for vendor, class or term, as CTRL says; other CTRL values only close
    ''' the lookup.
    ''' </summary>
    Sub Temp_AddNew(ByVal sender As Object, ByVal e As EventArgs)

        Dim TEMP_FORM As Form = TryCast(Controls.Item("SHOW"), Form)
        TEMP_FORM.Close()

        Refresh()

        Select Case CTRL
            Case CTRL_KEYPRESS.T_VEN
                MyAddNewVendor()
            Case CTRL_KEYPRESS.T_CLA
                MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_TERM
                MyAddNewTerm()
        End Select

    End Sub

    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Row or column index -1 means a header was clicked, so header double-clicks never apply a
        ' row.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then DoubleClick_KeyPress(sender)
    End Sub

    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub

    ''' <summary>
    ''' Runs on every close of the lookup, including those from DoubleClick_KeyPress. Header lookups
    ''' return focus to their own box; any detail-grid lookup returns focus to DGV.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()

            Case CTRL_KEYPRESS.T_VEN
                T_VEN.Focus()

            Case CTRL_KEYPRESS.T_TERM
                T_TERM.Focus()

            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Focus()

            Case Else
                DGV.Focus()
                DGV.Select()
        End Select
    End Sub

    ''' <summary>
    ''' Applies the first selected row of the lookup grid to the target picked by CTRL; if no row is
    ''' selected, nothing happens. Each branch closes TEMP_FORM last, so Temp_Form_Closing refocuses
    ''' only after the values are written.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)

        Dim TEMP_FORM As Form = TryCast(Controls.Item("SHOW"), Form)
        Dim GridView As CustomDataGridView = TryCast(sender, CustomDataGridView)

        If GridView.SelectedRows.Count > 0 Then
            Dim Index As DataGridViewRow = GridView.SelectedRows(0)

            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' ARR_INDEX(8) must hold the INDEX_NUM result before B_N is clicked.
                    ARR_INDEX(8) = INDEX_NUM("dorvolio_ap_ret", CStr(Index.Cells(0).Value), "")
                    B_N.PerformClick()
                    TEMP_FORM.Close()

                Case CTRL_KEYPRESS.T_VEN
                    ' T_TERM is filled before SysDueDate runs, because the due date is worked out
                    ' from the term and the document date. MyCurrency and Calculate_Master run
                    ' after the currency is set.
                    T_VEN.Text = Index.Cells(0).Value
                    T_VEN_NAME.Text = Index.Cells(1).Value
                    T_TERM.Text = Index.Cells("Payment Term").Value
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    T_CUR.Text = Index.Cells("Currency").Value
                    MyCurrency(2)
                    Calculate_Master()
                    TEMP_FORM.Close()

                Case CTRL_KEYPRESS.T_TERM
                    T_TERM.Text = Index.Cells(0).Value
                    ' Changing the term alone still recomputes D_DUE from D_DATE.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    TEMP_FORM.Close()

                Case CTRL_KEYPRESS.T_CLA
                    T_CLA.Text = Index.Cells(0).Value
                    T_CLA_NAME.Text = Index.Cells(1).Value
                    TEMP_FORM.Close()

                Case CTRL_KEYPRESS.T_ITE
                    Dim DGV_INDEX As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    DGV_INDEX.Cells("Item Id").Value = Index.Cells(0).Value
                    DGV_INDEX.Cells("Item Name").Value = Index.Cells(1).Value
                    ' The first detail row takes its class from the header T_CLA. Later rows
                    ' inherit class from the row above; for example, row 3 copies row 2.
                    If DGV_INDEX.Index = 0 Then
                        DGV_INDEX.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        Dim PREV_INDEX As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        DGV_INDEX.Cells("Class Id").Value = PREV_INDEX.Cells("Class Id").Value
                        ' Under Additional Costing, the AC columns are inherited; otherwise
                        ' Location Id is inherited from the row above.
                        If C_TYPE.Text.Trim = "Additional Costing" Then
                            DGV_INDEX.Cells("AC Id").Value = PREV_INDEX.Cells("AC Id").Value
                            DGV_INDEX.Cells("AC Name").Value = PREV_INDEX.Cells("AC Name").Value
                        Else
                            DGV_INDEX.Cells("Location Id").Value = PREV_INDEX.Cells("Location Id").Value
                        End If
                    End If
                    ' BatchLoc returns the batch in element 0 and the location in element 1. Under
                    ' Additional Costing this overwrites any Location Id set above.
                    If C_TYPE.Text.Trim = "Additional Costing" Then
                        Dim Batch_Loc() As String = BatchLoc(Index.Cells(0).Value)
                        DGV_INDEX.Cells("Batch No").Value = Batch_Loc(0)
                        DGV_INDEX.Cells("Location Id").Value = Batch_Loc(1)
                    End If
                    TEMP_FORM.Close()

                Case CTRL_KEYPRESS.T_ACC_DET
                    Dim DGV_INDEX As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    DGV_INDEX.Cells("Account Id").Value = Index.Cells(0).Value
                    DGV_INDEX.Cells("Account Name").Value = Index.Cells(1).Value

                    ' Account lines follow the same class rule as items: the header class for row
                    ' 0, the row above for every other row.
                    If DGV_INDEX.Index = 0 Then
                        DGV_INDEX.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        Dim PREV_INDEX As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        DGV_INDEX.Cells("Class Id").Value = PREV_INDEX.Cells("Class Id").Value
                    End If

                    TEMP_FORM.Close()

                Case CTRL_KEYPRESS.T_LOC
                    Dim DGV_INDEX As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    DGV_INDEX.Cells("Location Id").Value = Index.Cells(0).Value
                    TEMP_FORM.Close()

                Case CTRL_KEYPRESS.T_CLA_DET
                    Dim DGV_INDEX As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    DGV_INDEX.Cells("Class Id").Value = Index.Cells(0).Value
                    TEMP_FORM.Close()

                Case CTRL_KEYPRESS.T_ITE_UOM
                    Dim DGV_INDEX As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    DGV_INDEX.Cells("Uom Id").Value = Index.Cells(0).Value
                    TEMP_FORM.Close()

                Case CTRL_KEYPRESS.T_AC
                    Dim DGV_INDEX As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    DGV_INDEX.Cells("AC Id").Value = Index.Cells(0).Value
                    DGV_INDEX.Cells("AC Name").Value = Index.Cells(1).Value
                    TEMP_FORM.Close()

                Case CTRL_KEYPRESS.T_TC_DET
                    Dim DGV_INDEX As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    DGV_INDEX.Cells("Tax Code").Value = Index.Cells(0).Value
                    ' Passes column index 15 so Calculate_Detail runs for this row as if that
                    ' column had been edited.
                    Calculate_Detail(15, DGV.CurrentCell.RowIndex)
                    TEMP_FORM.Close()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' F5 matches the cell editor's shortcut. Enter jumps to column 0 of the last row only under
    ''' Purchase Inventory and on columns 6 to 13; the other types do nothing on Enter. Delete
    ''' recalculates the current cell's row.
    ''' </summary>
    Sub DGV_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown

        Select Case e.KeyCode
            Case Keys.F5
                BTN_GRID.PerformClick()

            Case Keys.Enter
                Select Case C_TYPE.Text.Trim
                    Case "Purchase Inventory"
                        Select Case DGV.CurrentCell.ColumnIndex
                            Case 6, 7, 8, 9, 10, 11, 12, 13
                                If DGV.RowCount > 0 Then
                                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                End If
                        End Select
                    Case "Additional Costing"

                    Case "Apply to GL Account"

                End Select
            Case Keys.Delete
                Calculate_Detail(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex)
        End Select
    End Sub

    ''' <summary>
    ''' Only columns listed for the current C_TYPE trigger recalculation, and the lists differ by
    ''' type. The row is recalculated before the tax, since Calculate_Tax runs after
    ''' Calculate_Detail.
    ''' </summary>
    Sub DGV_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        Dim Cal As Boolean
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            Select Case C_TYPE.Text.Trim
                Case "Purchase Inventory"
                    Select Case e.ColumnIndex
                        Case 6, 7, 8, 9, 10, 13, 14
                            Cal = True
                    End Select

                Case "Additional Costing"
                    Select Case e.ColumnIndex
                        Case 8, 9, 10, 11, 12, 13
                            Cal = True
                    End Select

                Case "Apply to GL Account"
                    Select Case e.ColumnIndex
                        Case 4, 5, 6, 8, 9
                            Cal = True
                    End Select
            End Select

            If Cal = True Then
                Calculate_Detail(e.ColumnIndex, e.RowIndex)
                Calculate_Tax()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicks on the listed columns commit the edit right away. EndEdit raises CellEndEdit, and
    ''' each listed column also appears in that handler's list for the same type (for example 13 and
    ''' 14 under Purchase Inventory), so the totals update without leaving the cell.
    ''' </summary>
    Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        Dim Cal As Boolean
        Select Case C_TYPE.Text.Trim
            Case "Purchase Inventory"
                Select Case e.ColumnIndex
                    Case 13, 14
                        Cal = True
                End Select

            Case "Additional Costing"
                Select Case e.ColumnIndex
                    Case 12, 13
                        Cal = True
                End Select

            Case "Apply to GL Account"
                Select Case e.ColumnIndex
                    Case 8, 9
                        Cal = True
                End Select
        End Select

        If Cal = True Then
            DGV.EndEdit()
        End If
    End Sub
End Class
