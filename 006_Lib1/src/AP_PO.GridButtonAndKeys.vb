' Drives the lookups for the detail grid of the purchase order form. BTN_GRID or F5 opens a modal
' CustomClass.DIALOG chosen by the button's Tag and copies the picked row into the current grid
' row. F12 instead embeds a CustomClass.SHOW form over the grid next to the cell being edited. The
' text box captured in TXT_GRID supplies the search text, and its Tag picks the lookup. The CTRL
' field records which lookup is open, so the Add button and the closing handler know which record
' to create and where focus goes back.
Imports CustomClass.CustomModule

Partial Public Class AP_PO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the editing text box of the grid cell currently in edit mode. EditingControlShowing
    ''' assigns it; the F12 path reads its Tag and Text and hands it to SHOW as Pro_TextBox.
    ''' </summary>
    Private WithEvents TXT_GRID As System.Windows.Forms.TextBox

#Region "SHOW"

    ''' <summary>
    ''' Runs a modal lookup for the current row, selected by the string in BTN_GRID.Tag. A Tag that
    ''' matches no case opens nothing but still ends the edit and refocuses the grid. F5 in a cell
    ''' reaches this same code through PerformClick.
    ''' </summary>
    Public Sub BTN_GRID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            ' Throws when the grid has no current cell; the Catch below turns that into message 9.
            Dim RowDetail As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Item Id"
                    ' Pro_AddNew is set on this dialog, and a Yes result below is routed to
                    ' MyAddNewItem. The lookups without Pro_AddNew only act on OK.
                    Dim ITEM = New CustomClass.DIALOG
                    With ITEM
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(RowDetail.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                ' On OK the first selected row of the dialog grid is read, so a
                                ' selection is assumed. Cell 0 is copied as the id and cell 1 as
                                ' the name.
                                Dim ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                RowDetail.Cells("Item Id").Value = ROW.Cells(0).Value
                                RowDetail.Cells("Item Name").Value = ROW.Cells(1).Value
                                ' For Purchase Inventory, MyDefUomAndPrice is called with an empty
                                ' UOM. The first list element is a DataRow of defaults (DEF_DESC,
                                ' DEF_UOM, DEF_VAT, DEF_WHT), and the second goes into column
                                ' index 7.
                                If C_TYPE.Text.Trim = "Purchase Inventory" Then
                                    Dim LS_UOM As List(Of Object) = MyDefUomAndPrice(RowDetail.Cells("Item Id").Value, "")
                                    Dim R_UOM As DataRow = TryCast(LS_UOM(0), DataRow)
                                    RowDetail.Cells("Description").Value = R_UOM("DEF_DESC")
                                    RowDetail.Cells("Uom Id").Value = R_UOM("DEF_UOM")
                                    RowDetail.Cells("VAT").Value = R_UOM("DEF_VAT")
                                    RowDetail.Cells("WHT").Value = R_UOM("DEF_WHT")
                                    RowDetail.Cells(7).Value = LS_UOM(1)
                                    ' Recalculates the row from column 7 after the new value is
                                    ' written there; the order matters, because the calculation
                                    ' reads the cell.
                                    Calculate_Detail(7, RowDetail.Index)
                                End If
                                '-----------------------------------------
                                If RowDetail.Index = 0 Then
                                    RowDetail.Cells("Class Id").Value = T_CLA.Text.Trim
                                Else
                                    Dim RowUP As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    RowDetail.Cells("Class Id").Value = RowUP.Cells("Class Id").Value
                                    ' Additional Costing rows also inherit AC Id and AC Name from
                                    ' the row above. Other types inherit Location Id instead.
                                    If C_TYPE.Text.Trim = "Additional Costing" Then
                                        RowDetail.Cells("AC Id").Value = RowUP.Cells("AC Id").Value
                                        RowDetail.Cells("AC Name").Value = RowUP.Cells("AC Name").Value
                                    Else
                                        RowDetail.Cells("Location Id").Value = RowUP.Cells("Location Id").Value
                                    End If
                                End If
                                '-----------------------------------------
                                If C_TYPE.Text.Trim = "Additional Costing" Then
                                    ' For Additional Costing, BatchLoc gives batch number in
                                    ' element 0 and location in element 1, so location here comes
                                    ' from the item rather than the row above.
                                    Dim Ls_Batch As String() = BatchLoc(ROW.Cells(0).Value)
                                    RowDetail.Cells("Batch No").Value = Ls_Batch(0)
                                    RowDetail.Cells("Location Id").Value = Ls_Batch(1)
                                End If
                            ' Yes from the dialog is treated as a request to create a new item for
                            ' this row. The True flag is what distinguishes it from the UOM path,
                            ' which passes False.
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewItem(True, RowDetail)
                        End Select
                        ' ShowDialog forms are not disposed on close, so each dialog is disposed
                        ' explicitly after its result is read.
                        .Dispose()
                    End With
                Case "AC Id"
                    Dim AC As New CustomClass.DIALOG
                    With AC
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SYS_ADD_COST"
                        .Pro_Param.Add(RowDetail.Cells("AC Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Dim ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            RowDetail.Cells("AC Id").Value = ROW.Cells(0).Value
                            RowDetail.Cells("AC Name").Value = ROW.Cells(1).Value
                        End If
                        .Dispose()
                    End With
                Case "Batch No"
                    Dim BATCH As New CustomClass.DIALOG
                    With BATCH
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_BATCH"
                        .Pro_Param.Add(RowDetail.Cells("Batch No").Value)
                        ' The batch lookup also receives the row's Item Id, so it can search per
                        ' item.
                        .Pro_Param.Add(NullOK(RowDetail.Cells("Item Id").Value))
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Dim ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            RowDetail.Cells("Batch No").Value = ROW.Cells(0).Value
                            RowDetail.Cells("Location Id").Value = ROW.Cells(1).Value
                        End If
                        .Dispose()
                    End With
                Case "Description"
                    ' Description has no lookup procedure; the cell text, with trailing spaces
                    ' trimmed, is edited in a DESC dialog and written back only on OK.
                    Dim DESCRIPTION As Windows.Forms.DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                    Dim DESC = New CustomClass.DESC(NullOK(DESCRIPTION.Value).TrimEnd)
                    If DESC.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        DESCRIPTION.Value = DESC.T_DESC.Text.TrimEnd
                    End If
                    DESC.Dispose()
                Case "Location Id"
                    Dim LOC = New CustomClass.DIALOG
                    With LOC
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(RowDetail.Cells("Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                RowDetail.Cells("Location Id").Value = ROW.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                ' Yes hands the row to MyAddNewLocation, which receives the row to
                                ' fill.
                                MyAddNewLocation(RowDetail)
                        End Select
                        .Dispose()
                    End With
                Case "Class Id"
                    Dim LS = New CustomClass.DIALOG
                    With LS
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(RowDetail.Cells("Class Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                RowDetail.Cells("Class Id").Value = ROW.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewClass(RowDetail)
                        End Select
                        .Dispose()
                    End With
                Case "Uom Id"
                    Dim UOM = New CustomClass.DIALOG
                    With UOM
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        ' The UOM lookup is keyed by both the current UOM and the row's item.
                        .Pro_Param.Add(NullOK(RowDetail.Cells("Uom Id").Value))
                        .Pro_Param.Add(NullOK(RowDetail.Cells("Item Id").Value))
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                RowDetail.Cells("Uom Id").Value = ROW.Cells(0).Value
                                ' Choosing a UOM re-reads column 7 for that item and UOM, then
                                ' recalculates the row, mirroring the item path but keeping the
                                ' other defaults.
                                If C_TYPE.Text.Trim = "Purchase Inventory" Then
                                    Dim LS_UOM As List(Of Object) = MyDefUomAndPrice(RowDetail.Cells("Item Id").Value, RowDetail.Cells("Uom Id").Value)
                                    RowDetail.Cells(7).Value = LS_UOM(1)
                                    Calculate_Detail(7, RowDetail.Index)
                                End If
                            Case Windows.Forms.DialogResult.Yes
                                ' UOM add-new also goes through MyAddNewItem, with False as the
                                ' flag.
                                MyAddNewItem(False, RowDetail)
                        End Select
                        .Dispose()
                    End With
                Case "Account Id"
                    Dim ACC As New CustomClass.DIALOG
                    With ACC
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(RowDetail.Cells("Account Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            RowDetail.Cells("Account Id").Value = ROW.Cells(0).Value
                            RowDetail.Cells("Account Name").Value = ROW.Cells(1).Value
                            ' Picking an account applies the same Class Id inheritance as picking
                            ' an item: header class for row 0, otherwise the row above.
                            If RowDetail.Index = 0 Then
                                RowDetail.Cells("Class Id").Value = T_CLA.Text.Trim
                            Else
                                Dim RowUP As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                RowDetail.Cells("Class Id").Value = RowUP.Cells("Class Id").Value
                            End If
                        End If
                        .Dispose()
                    End With
                Case "Tax Code"
                    Dim TAX = New CustomClass.DIALOG
                    With TAX
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_TC"
                        .Pro_Param.Add(RowDetail.Cells("Tax Code").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            ' Changed is cleared before the Tax Code write. Then column 15 of the
                            ' current row is recalculated, and Calculate_Tax runs last on the
                            ' updated row.
                            Changed = False
                            RowDetail.Cells("Tax Code").Value = ROW.Cells(0).Value
                            Calculate_Detail(15, DGV.CurrentCell.RowIndex)
                            Calculate_Tax()
                        End If
                        .Dispose()
                    End With
            End Select

            ' Commits any value still held by the cell editor after the dialog wrote into the row,
            ' then returns focus to the grid.
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            ' Any failure, such as no current cell or no selected row in a dialog, is reported as
            ' information message 9 with the exception text.
            Loading_Message(MSG_TYPE.Information, 9, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' DataGridView can reuse the same editing control for other cells. The KeyDown handler is
    ''' therefore removed before it is added, so one key press runs OnKeyDownCell once.
    ''' </summary>
    Public Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing

        TXT_GRID = TryCast(e.Control, TextBox)

        If TXT_GRID.IsHandleCreated Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub

    ''' <summary>
    ''' F5 repeats the button lookup. F12 builds an embedded SHOW lookup sized to the space above or
    ''' below the editing cell. Other keys pass through untouched.
    ''' </summary>
    Public Sub OnKeyDownCell(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try

            If e.KeyCode = Windows.Forms.Keys.F5 Then

                BTN_GRID.PerformClick()

            ElseIf e.KeyCode = Windows.Forms.Keys.F12 Then
                ' TopLevel = False lets the SHOW form be added to this form's Controls like a
                ' panel rather than opening as its own window.
                Dim s As New CustomClass.SHOW
                s.TopLevel = False

                s.Pro_TextBox = TXT_GRID

                s.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right Or AnchorStyles.Left

                With s
                    ' The inner grid is found by the control name "dgv". Closing, double-click,
                    ' Enter and the Add button are wired back to the Temp_ handlers in this file.
                    Dim grp = TryCast(.Controls("dgv"), CustomClass.CustomDataGridView)
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler grp.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler grp.KeyDown, AddressOf Temp_GridView_KeyDown

                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew
                    ' Each lookup sets CTRL first, so Temp_AddNew knows which record to create and
                    ' Temp_Form_Closing knows where to put focus.
                    Select Case TXT_GRID.Tag
                        Case "Item Id"
                            CTRL = CTRL_KEYPRESS.T_ITE
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Location Id"
                            CTRL = CTRL_KEYPRESS.T_LOC
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Class Id"
                            CTRL = CTRL_KEYPRESS.T_CLA_DET
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Uom Id"
                            CTRL = CTRL_KEYPRESS.T_ITE_UOM
                            Dim Ro As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            ' The UOM lookup takes the item from column index 0 of the current
                            ' row, where the button path reads the "Item Id" column by name.
                            .Pro_Param.Add(NullOK(Ro.Cells(0).Value))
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
                        ' These columns have no F12 lookup, so the method returns before the form
                        ' is added or shown.
                        Case "Item Name", "Description", "Batch No", "Type Name"
                            Return
                        ' Any other Tag moves the current cell to the first cell of the last row
                        ' and returns, when the grid has rows.
                        Case Else
                            With DGV
                                If .RowCount > 0 Then
                                    .CurrentCell = .Rows(.RowCount - 1).Cells(0)
                                    Return
                                End If
                            End With
                    End Select

                    ' The form must be in Controls before showing. Temp_AddNew later finds it
                    ' there by the name "SHOW".
                    Me.Controls.Add(s)

                    ' Places the popup from the cell rectangle, which is relative to the grid. Its
                    ' left edge is at the cell, and it stretches to the grid's right side.
                    Dim showSize = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)

                    ' A cell in the lower half gets the popup above it, from the grid top down to
                    ' the cell top. For example, with Height 400 and cell Y 300, 300 > 200 gives a
                    ' height of 300 at DGV.Top.
                    If showSize.Y > DGV.Height / 2 Then
                        .Size = New Size(DGV.Width - showSize.Left, showSize.Y)
                        .Location = New Point(showSize.X + DGV.Left, 0 + DGV.Top)
                    Else
                        .Size = New Size(DGV.Width - showSize.Left, DGV.Height - showSize.Bottom + 1)
                        .Location = New Point(showSize.X + DGV.Left, showSize.Y + showSize.Height - 1 + DGV.Top)
                    End If

                    .BringToFront()
                    .Show()
                    .DGV.Focus()

                    ' An empty result closes the popup and shows warning 12. Exactly one row is
                    ' accepted at once, as if double-clicked.
                    Dim _count = CType(.DGV, DataGridView).RowCount
                    Select Case _count
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Warning, 12)
                        Case 1
                            DoubleClick_KeyPress(grp)
                    End Select
                End With

            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Information, 9, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the popup and repaints before starting the add-new flow chosen by CTRL. Header
    ''' lookups create a record without a row, and detail lookups pass the current grid row to fill.
    ''' </summary>
    Public Sub Temp_AddNew(ByVal sender As Object, ByVal e As EventArgs)

        Dim s As Form = TryCast(Controls("SHOW"), Form)
        s.Close()
        Refresh()


        Select Case CTRL
            Case CTRL_KEYPRESS.T_VEN
                MyAddNewVendor()
            Case CTRL_KEYPRESS.T_TERM
                MyAddNewTerm()
            Case CTRL_KEYPRESS.T_CLA
                MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_DET
                ' The same MyAddNewClass serves the header (Nothing) and the detail grid (current
                ' row).
                MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_LOC
                MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE
                MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE_UOM
                MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_SA
                MyAddNewShipAddress()
        End Select
    End Sub

    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Clicks on header cells, where RowIndex or ColumnIndex is -1, are ignored so only data
        ' rows are accepted.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub

    ''' <summary>
    ''' Enter in the popup grid accepts the current row the same way a double-click does.
    ''' </summary>
    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub

    ''' <summary>
    ''' When the popup closes, focus goes back to the field that opened it. Every CTRL value not
    ''' listed, including all detail-grid lookups, returns focus to the grid.
    ''' </summary>
    Public Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_VEN
                T_VEN.Focus()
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

#End Region

End Class
