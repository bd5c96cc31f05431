' Gives the grid's cell editor a lookup popup. When a text cell enters edit mode its editing
' TextBox is hooked, so F5 triggers the grid button and F12 embeds a CustomClass.SHOW form beside
' the cell, set up from the column Tag with a stored procedure name and parameter list. The
' form-level CTRL marker is copied from the popup's marker, so the popup's double-click, Enter,
' add-new and closing handlers all know which lookup is open. A pick goes through
' DoubleClick_KeyPress, add-new closes the popup and runs the matching MyAddNew routine, and
' closing returns focus to the matching header box or to the grid.
Imports CustomClass

Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the editing TextBox of the cell being edited; the F12 popup binds to it and reads its
    ''' Tag and Text, so DGV_EditingControlShowing must set it before a key handler runs.
    ''' </summary>
    Dim WithEvents TXT_GRID As TextBox
    Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        If TypeOf e.Control Is TextBox Then
            TXT_GRID = TryCast(e.Control, TextBox)
            ' The grid can hand back the same editing TextBox for later edits, so the handler is
            ' removed before it is added again; otherwise each edit would add another subscription
            ' and one key press would open several popups.
            If TXT_GRID.IsHandleCreated Then
                RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
            End If
            AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
    End Sub
    Sub OnKeyDownCell(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                ' TopLevel False lets the form be added to this form's Controls and sit over the
                ' grid as a child rather than as a separate window.
                Dim TEMP_FORM As New CustomClass.SHOW With {.TopLevel = False}
                TEMP_FORM.Pro_TextBox = TXT_GRID
                TEMP_FORM.Anchor = AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Top
                Dim TEMP_GRID_VIEW As CustomClass.CustomDataGridView
                With TEMP_FORM
                    ' The popup's grid is looked up by the name "dgv"; its double-click and Enter
                    ' both lead to the same selection path.
                    TEMP_GRID_VIEW = TryCast(.Controls("dgv"), CustomClass.CustomDataGridView)
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler TEMP_GRID_VIEW.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler TEMP_GRID_VIEW.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew
                    ' The editing TextBox's Tag picks the lookup: each case sets the marker, the
                    ' procedure name and the ordered parameters, and in each case the first
                    ' parameter is the typed text, trimmed.
                    Select Case TXT_GRID.Tag
                        Case "Item Id"
                            .CTRL = CTRL_KEYPRESS.T_ITE
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                            .Pro_Param.Add("TRUE")

                        Case "Location Id"
                            .CTRL = CTRL_KEYPRESS.T_LOC
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Class Id"
                            .CTRL = CTRL_KEYPRESS.T_CLA_DET
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Uom Id"
                            .CTRL = CTRL_KEYPRESS.T_ITE_UOM
                            ' Unit lookups are narrowed by the value in the first cell of the
                            ' current row.
                            Dim ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add(NullOK(ROW.Cells(0).Value))
                        Case "Account Id"
                            .CTRL = CTRL_KEYPRESS.T_ACC_DET
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        ' This case and the ones below do not set Pro_AddNew, unlike the
                        ' master-data lookups above.
                        Case "Lot Number"
                            .CTRL = CTRL_KEYPRESS.T_LOT_NUM
                            ' Lots are narrowed by the current row's Location Id and Item Id
                            ' cells, in that order after the typed text.
                            Dim TEMP_ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                            .Pro_Param.Add(NullOK(TXT_GRID.Text.Trim))
                            .Pro_Param.Add(NullOK(TEMP_ROW.Cells("Location Id").Value))
                            .Pro_Param.Add(NullOK(TEMP_ROW.Cells("Item Id").Value))
                        Case "Program Type"
                            .CTRL = CTRL_KEYPRESS.T_PRO_TYPE
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_PROG_TYPE"
                            .Pro_Param.Add(NullOK(TXT_GRID.Text.Trim))
                            .Pro_Param.Add("TRUE")
                        Case "Grade"
                            .CTRL = CTRL_KEYPRESS.T_GRADE
                            Dim TEMP_ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_GRADE_PROG_TYPE"
                            .Pro_Param.Add(NullOK(TXT_GRID.Text.Trim))
                            .Pro_Param.Add("TRUE")
                            .Pro_Param.Add(NullOK(TEMP_ROW.Cells("Program Type").Value))
                        Case "Session"
                            .CTRL = CTRL_KEYPRESS.T_SESSION
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_SESSION"
                            .Pro_Param.Add(NullOK(TXT_GRID.Text.Trim))
                            .Pro_Param.Add("TRUE")
                        Case "Term Start"
                            Dim TEMP_ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            ' Reads the term type of the row's program type from sch_prog_type;
                            ' only a single matching row is passed on, while zero or several rows
                            ' give an empty string.
                            Dim TEMP_DT As DataTable = GetTable("sch_prog_type T1", "T1.var_term_type", Nothing, {
                                                        "T1.var_id", "=", TEMP_ROW.Cells("Program Type").Value}, Nothing, Nothing)
                            .CTRL = CTRL_KEYPRESS.T_TERM_BEG
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_TERM_PROG_TYPE"
                            .Pro_Param.Add(NullOK(TXT_GRID.Text.Trim))
                            .Pro_Param.Add("TRUE")
                            .Pro_Param.Add(If(TEMP_DT.Rows.Count = 1, NullOK(TEMP_DT(0)(0)), ""))
                        Case "Term End"
                            Dim TEMP_ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            Dim TEMP_DT As DataTable = GetTable("sch_prog_type T1", "T1.var_term_type", Nothing, {
                                                         "T1.var_id", "=", TEMP_ROW.Cells("Program Type").Value}, Nothing, Nothing)
                            .CTRL = CTRL_KEYPRESS.T_TERM_END
                            .Pro_ProcedureName = "DORVOLIO_PRO_SCH_TERM_PROG_TYPE"
                            .Pro_Param.Add(NullOK(TXT_GRID.Text.Trim))
                            .Pro_Param.Add("TRUE")
                            .Pro_Param.Add(If(TEMP_DT.Rows.Count = 1, NullOK(TEMP_DT(0)(0)), ""))
                        Case Else
                            ' These free-text columns have no lookup, so F12 does nothing there;
                            ' in other unlisted columns the current cell jumps to the first cell
                            ' of the last row instead.
                            If TXT_GRID.Tag = "Item Name" OrElse TXT_GRID.Tag = "Description" OrElse TXT_GRID.Tag = "Batch No" OrElse TXT_GRID.Tag = "Type Name" Then Exit Sub
                            If DGV.RowCount > 0 Then
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                Exit Sub
                            End If
                    End Select
                    ' The list's marker is the one DoubleClick_KeyPress reads.
                    If Not IsNothing(.CTRL) Then CTRL = .CTRL
                End With
                ' The cell rectangle is in grid coordinates, so DGV.Left and DGV.Top are added to
                ' place the popup on this form.
                Me.Controls.Add(TEMP_FORM)
                Dim RECTANGLE As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                ' If the cell is in the lower half, the popup fills the space above it; otherwise
                ' it fills the space below. With a grid height of 400, a cell at Y 300 gives
                ' height 300 from the grid top. A cell at Y 50 with height 22 gives height
                ' 400-72+1 = 329 placed at 71, overlapping the cell by one pixel.
                If RECTANGLE.Y > DGV.Height / 2 Then
                    TEMP_FORM.Size = New Size(DGV.Width - RECTANGLE.Left, RECTANGLE.Y)
                    TEMP_FORM.Location = New Point(RECTANGLE.X + DGV.Left, 0 + DGV.Top)
                Else
                    TEMP_FORM.Size = New Size(DGV.Width - RECTANGLE.Left, DGV.Height - RECTANGLE.Bottom + 1)
                    TEMP_FORM.Location = New Point(RECTANGLE.X + DGV.Left, RECTANGLE.Y + RECTANGLE.Height - 1 + DGV.Top)
                End If
                TEMP_FORM.BringToFront()
                TEMP_FORM.Show()
                TEMP_FORM.DGV.Focus()
                ' Checked after Show: with no rows the popup closes and a no-data warning appears,
                ' and with exactly one row that row is picked at once.
                Select Case TEMP_FORM.DGV.RowCount
                    Case 0
                        TEMP_FORM.Close()
                        Loading_Message(MSG_TYPE.WARNING, MSG_KEY.NO_DATA)
                    Case 1
                        DoubleClick_KeyPress(TEMP_GRID_VIEW)
                End Select
            End If
        Catch ex As Exception
            ' Any failure while building or showing the popup is reported as an error message and
            ' not passed out of the key handler.
            Loading_Message(, MSG_KEY.ERROR_, ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Handles the popup's add button by switching from the lookup to an add-new routine chosen by
    ''' the current marker.
    ''' </summary>
    Sub Temp_AddNew(ByVal sender As Object, ByVal e As EventArgs)
        ' The popup is found by the control name "SHOW". Closing it raises Temp_Form_Closing,
        ' which moves focus, and Refresh repaints before the add-new routine runs.
        Dim SHOW As Form = TryCast(Controls("SHOW"), Form)
        SHOW.Close()
        Refresh()
        ' Markers with no case here, such as lot, unit, grade or term lookups, lead to no add-new
        ' routine.
        Select Case CTRL
            Case CTRL_KEYPRESS.T_EMP : MyAddNewEmployee()
            Case CTRL_KEYPRESS.T_PRI_COD : MyAddNewPriceCode()
            Case CTRL_KEYPRESS.T_CUS : MyAddNewCustomer()
            Case CTRL_KEYPRESS.T_CLA : MyAddNewClass(Nothing)
            ' Markers tied to grid columns pass the grid's current row to their add-new routine.
            Case CTRL_KEYPRESS.T_CLA_DET : MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_LOC : MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE : MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE_DET : MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_TERM : MyAddNewTerm()
            Case CTRL_KEYPRESS.T_SA : MyAddNewShipAddress()
            Case CTRL_KEYPRESS.T_ACC_DET : MyAddNewAccount(DGV.Rows(DGV.CurrentCell.RowIndex))
        End Select
    End Sub

    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' A header cell reports -1 as its row or column index, so only double-clicks on data cells
        ' make a pick.
        If (e.RowIndex <> -1) And (e.ColumnIndex <> -1) Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub

    ''' <summary>
    ''' Enter in the popup grid makes the same pick as a double-click.
    ''' </summary>
    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub

    ''' <summary>
    ''' Header lookups return focus to their own text box; every other marker, including all
    ''' grid-column ones, returns focus to the main grid.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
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
