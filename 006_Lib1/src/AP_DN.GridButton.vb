' Serves a lookup button for the grid DGV. The button's Tag names the column being looked up; the
' click opens a CustomClass.DIALOG with a procedure name and parameters, then writes the chosen
' row's values back into the current grid row. Several columns depend on C_TYPE or on other cells:
' Class Id is copied from the header or the row above, and changing a job clears its task and
' planning line. Where the dialog offers add-new, Cancel hands the row to a MyAddNew routine.
' Separately, each time the grid shows a text editor, OnKeyDownCell is attached to that editor's
' KeyDown.
Imports CustomClass.CustomModule
Partial Public Class AP_DN
    Inherits System.Windows.Forms.Form

    Private WithEvents TXT_GRID As TextBox
    Private WithEvents BTN_GRID As Button

    ''' <summary>
    ''' Everything works on c, the row holding the current cell. Any exception, including one from a
    ''' missing current cell or column, goes to the Catch and is shown as an error message. A Tag
    ''' that matches no case changes nothing except the final EndEdit and Select.
    ''' </summary>
    Public Sub BTN_GRID_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim c As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            ' Each case name is also the column the lookup edits, so the Tag must equal a DGV
            ' column name exactly.
            Select Case BTN_GRID.Tag
                Case "Item Id"
                    ' The parameters are the current cell value and "TRUE". When the user picks a
                    ' row, cell 0 of that row becomes the id and cell 1 becomes the name.
                    Dim fInv As New CustomClass.DIALOG
                    With fInv
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(c.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            ' On OK, SelectedRows(0) is read directly. This assumes the dialog
                            ' always returns with a selected row; if it does not, the Catch
                            ' handles the failure.
                            Case Windows.Forms.DialogResult.OK
                                Dim sr As DataGridViewRow = .dgv.SelectedRows(0)
                                c.Cells("Item Id").Value = sr.Cells(0).Value
                                c.Cells("Item Name").Value = sr.Cells(1).Value
                                ' For Purchase Inventory, MyDefUomAndPrice with an empty UOM
                                ' returns a pair. Element 0 is a DataRow of defaults for
                                ' description, UOM, VAT and WHT. Element 1 is written to column
                                ' index 7. Calculate_Detail(7, row) then recomputes the row from
                                ' that column.
                                If C_TYPE.Text.Trim = "Purchase Inventory" Then
                                    Dim x = MyDefUomAndPrice(CStr(c.Cells("Item Id").Value), "")
                                    Dim dr As DataRow = TryCast(x(0), DataRow)
                                    c.Cells("Description").Value = dr("DEF_DESC")
                                    c.Cells("Uom Id").Value = dr("DEF_UOM")
                                    c.Cells("VAT").Value = dr("DEF_VAT")
                                    c.Cells("WHT").Value = dr("DEF_WHT")
                                    c.Cells(7).Value = x(1)
                                    Calculate_Detail(7, c.Index)
                                End If
                                ' The first row takes its Class Id from the header box T_CLA.
                                ' Every later row copies it from the row directly above, so a new
                                ' line inherits the previous line's class.
                                If c.Index = 0 Then
                                    c.Cells("Class Id").Value = T_CLA.Text.Trim
                                Else
                                    ' CurrentCell.RowIndex - 1 is the same as c.Index - 1. For
                                    ' example, on row 3 the values come from row 2.
                                    Dim c1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    c.Cells("Class Id").Value = c1.Cells("Class Id").Value
                                    ' For Additional Costing, AC Id and AC Name are inherited from
                                    ' the row above. For other types, Location Id is inherited
                                    ' instead.
                                    If C_TYPE.Text.Trim = "Additional Costing" Then
                                        c.Cells("AC Id").Value = c1.Cells("AC Id").Value
                                        c.Cells("AC Name").Value = c1.Cells("AC Name").Value
                                    Else
                                        c.Cells("Location Id").Value = c1.Cells("Location Id").Value
                                    End If
                                End If
                                ' For Additional Costing, the location is not inherited. It comes
                                ' from BatchLoc, keyed by the picked item id, which returns the
                                ' batch number at index 0 and the location at index 1.
                                If C_TYPE.Text.Trim = "Additional Costing" Then
                                    Dim Str() As String = BatchLoc(CStr(sr.Cells(0).Value))
                                    c.Cells("Batch No").Value = Str(0)
                                    c.Cells("Location Id").Value = Str(1)
                                End If
                            Case Windows.Forms.DialogResult.Cancel
                                ' Cancel passes True to MyAddNewItem here. The Uom Id branch
                                ' passes False with the same row.
                                MyAddNewItem(True, c)
                        End Select
                    End With
                Case "Description"
                    ' Opens the DESC editor prefilled with the current description, using NullOK
                    ' and trailing spaces removed. The cell is only overwritten on OK, with
                    ' trailing spaces trimmed again.
                    Dim x As DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                    Dim frm As New CustomClass.DESC(NullOK(x.Value).TrimEnd())
                    If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        x.Value = frm.T_DESC.Text.TrimEnd()
                    End If
                Case "Location Id"
                    Dim fInv As New CustomClass.DIALOG
                    With fInv
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        ' The parameters follow the same pattern as the item lookup: the current
                        ' value plus "TRUE". Only the id, cell 0, is copied back, and Cancel goes
                        ' to MyAddNewLocation.
                        .Pro_Param.Add(c.Cells("Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim sr As DataGridViewRow = .dgv.SelectedRows(0)
                                c.Cells("Location Id").Value = sr.Cells(0).Value
                            Case Windows.Forms.DialogResult.Cancel
                                MyAddNewLocation(c)
                        End Select
                    End With
                Case "Class Id"
                    Dim fInv As New CustomClass.DIALOG
                    With fInv
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        ' Only the id is copied back. Cancel goes to MyAddNewClass.
                        .Pro_Param.Add(c.Cells("Class Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim sr As DataGridViewRow = .dgv.SelectedRows(0)
                                c.Cells("Class Id").Value = sr.Cells(0).Value
                            Case Windows.Forms.DialogResult.Cancel
                                MyAddNewClass(c)
                        End Select
                    End With
                Case "Uom Id"
                    Dim x As New CustomClass.DIALOG
                    With x
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        ' The lookup receives both the current UOM and the row's item, so the UOM
                        ' choice is made in the context of that item. NullOK is applied so that
                        ' empty cells still produce parameters.
                        .Pro_Param.Add(NullOK(c.Cells("Uom Id").Value))
                        .Pro_Param.Add(NullOK(c.Cells("Item Id").Value))
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim sr As DataGridViewRow = .dgv.SelectedRows(0)
                                c.Cells("Uom Id").Value = sr.Cells(0).Value
                                If C_TYPE.Text.Trim = "Purchase Inventory" Then
                                    ' Unlike the item branch, the chosen UOM is passed here and
                                    ' only element 1, the price, is used. Column 7 and the row
                                    ' totals are refreshed, while description and tax defaults are
                                    ' left as they are.
                                    Dim y = MyDefUomAndPrice(CStr(c.Cells("Item Id").Value), CStr(c.Cells("Uom Id").Value))
                                    c.Cells(7).Value = y(1)
                                    Calculate_Detail(7, c.Index)
                                End If
                            Case Windows.Forms.DialogResult.Cancel
                                MyAddNewItem(False, c)
                        End Select
                    End With
                Case "Account Id"
                    Dim fInv As New CustomClass.DIALOG
                    With fInv
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(c.Cells("Account Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim sr As DataGridViewRow = .dgv.SelectedRows(0)
                                c.Cells("Account Id").Value = sr.Cells(0).Value
                                c.Cells("Account Name").Value = sr.Cells(1).Value
                                ' Choosing an account applies the same Class Id inheritance as
                                ' choosing an item: from T_CLA on the first row, otherwise from
                                ' the row above.
                                If c.Index = 0 Then
                                    c.Cells("Class Id").Value = T_CLA.Text.Trim
                                Else
                                    Dim c1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    c.Cells("Class Id").Value = c1.Cells("Class Id").Value
                                End If
                            Case Windows.Forms.DialogResult.Cancel
                                MyAddNewAccount(c)
                        End Select
                    End With
                Case "Lot Number"
                    Dim fInv As New CustomClass.DIALOG
                    With fInv
                        ' This lookup sets no Pro_AddNew and has no Cancel branch, so Cancel
                        ' leaves the row unchanged. The lot lookup is parameterised by lot,
                        ' location and item. On OK, the returned cell 0 fills Lot and cell 1 fills
                        ' Lot Number.
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                        .Pro_Param.Add(NullOK(c.Cells("Lot Number").Value))
                        .Pro_Param.Add(NullOK(c.Cells("Location Id").Value))
                        .Pro_Param.Add(NullOK(c.Cells("Item Id").Value))
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim sr As DataGridViewRow = .dgv.SelectedRows(0)
                                c.Cells("Lot").Value = sr.Cells(0).Value
                                c.Cells("Lot Number").Value = sr.Cells(1).Value
                        End Select
                    End With
                Case "Job No."
                    Dim fInv As New CustomClass.DIALOG
                    With fInv
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JOB"
                        .Pro_Param.Add(c.Cells("Job No.").Value)
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim sr As DataGridViewRow = .dgv.SelectedRows(0)
                                ' Task and planning line hang off the job, so they are blanked
                                ' only when the job actually changes. For example, going from job
                                ' A to job B clears both, while re-picking A keeps them.
                                If Not NullOK(c.Cells("Job No.").Value) = NullOK(sr.Cells(0).Value) Then
                                    c.Cells("Job Task No.").Value = ""
                                    c.Cells("Job Planning Line No.").Value = ""
                                End If
                                c.Cells("Job No.").Value = sr.Cells(0).Value
                        End Select
                    End With
                Case "Job Task No."
                    Dim fInv As New CustomClass.DIALOG
                    With fInv
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_TASK"
                        .Pro_Param.Add(NullOK(c.Cells("Job Task No.").Value))
                        .Pro_Param.Add(NullOK(c.Cells("Job No.").Value))
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim sr As DataGridViewRow = .dgv.SelectedRows(0)
                                ' Choosing a different task blanks the planning line, which
                                ' belongs to the old task. The job is left as it is.
                                If Not NullOK(c.Cells("Job Task No.").Value) = NullOK(sr.Cells(0).Value) Then
                                    c.Cells("Job Planning Line No.").Value = ""
                                End If
                                c.Cells("Job Task No.").Value = sr.Cells(0).Value
                        End Select
                    End With
                Case "Job Planning Line No."
                    Dim fInv As New CustomClass.DIALOG
                    With fInv
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JPL"
                        .Pro_Param.Add(NullOK(c.Cells("Job Planning Line No.").Value))
                        .Pro_Param.Add(NullOK(c.Cells("Job No.").Value))
                        .Pro_Param.Add(NullOK(c.Cells("Job Task No.").Value))
                        ' The planning-line lookup is filtered by job, task and the literal
                        ' "BUDGET" as its fourth parameter.
                        .Pro_Param.Add("BUDGET")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim sr As DataGridViewRow = .dgv.SelectedRows(0)
                                c.Cells("Job Planning Line No.").Value = sr.Cells(0).Value
                        End Select
                    End With
            End Select
            ' EndEdit commits any cell still being edited, then focus returns to the grid. This
            ' runs for every Tag, including those that match no case and dialogs that were
            ' cancelled.
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' DataGridView reuses its editing control across cells. Removing the handler before adding it
    ''' again keeps OnKeyDownCell from being attached more than once to the same TextBox.
    ''' </summary>
    Public Sub DGV_EditingControlShowing(ByVal sender As System.Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        ' The removal only happens once the control has a window handle, meaning it has been shown
        ' before and may already carry the handler. A freshly created editor skips straight to
        ' AddHandler.
        If TXT_GRID.IsHandleCreated Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub

End Class
