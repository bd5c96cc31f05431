' Handles the lookup button of the detail grid on this form. The button's Tag names the column
' being edited, and each branch opens a picker dialog seeded with the current row's values, then
' copies cells from the chosen row back into the grid. When the type is "General Item Sale", item
' and unit picks also pull defaults through MyDefUomAndPrice and recalculate the line with
' Calculate_Detail. Job number, job task and planning line form a chain in which changing an upper
' value clears the values below it. A separate handler hooks OnKeyDownCell onto the grid's text
' editor each time editing starts, keeping that editor in TXT_GRID.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AR_CN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Points at whichever TextBox the grid is currently using as its cell editor; it is reassigned
    ''' every time editing starts in DGV_EditingControlShowing.
    ''' </summary>
    Private WithEvents TXT_GRID As TextBox
    ''' <summary>
    ''' Always works on the row that holds the current cell, so a cell must be current before the
    ''' button is pressed. Any exception raised in a branch, including one from reading a selection,
    ''' is caught at the end and shown through Loading_Message as a warning.
    ''' </summary>
    Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click

        Try
            Dim ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            ' The Tag is compared against column header texts. A Tag that matches no case changes
            ' nothing, but the edit is still ended and focus still returns to the grid.
            Select Case BTN_GRID.Tag
                Case "Item Id"
                    Using DLG As New DIALOG
                    With DLG
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        ' The dialog receives the current Item Id followed by two "TRUE" flags.
                        ' The lookup columns below pass their current value first in the same way,
                        ' followed by any related context values.
                        .Pro_Param.Add(ROW.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        .Pro_Param.Add("TRUE")

                        .ShowDialog()

                        ' OK means a row was chosen in the dialog's grid, and its first two cells
                        ' are copied as id and name. Yes hands the row to MyAddNewItem instead.
                        Select Case .DialogResult
                            Case DialogResult.OK
                                Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                ROW.Cells("Item Id").Value = _ROW.Cells(0).Value
                                ROW.Cells("Item Name").Value = _ROW.Cells(1).Value
                                If C_TYPE.Text.Trim = "General Item Sale" Then
                                    ' MyDefUomAndPrice returns a list in which index 0 is a
                                    ' DataRow of defaults and index 1 is the value written into
                                    ' column index 7. Passing an empty unit here, unlike the Uom
                                    ' branch, lets the call pick the item's defaults.
                                    Dim MyArray As List(Of Object) = MyDefUomAndPrice(ROW.Cells("Item Id").Value, "")
                                    Dim DefDr As DataRow = TryCast(MyArray(0), DataRow)
                                    ROW.Cells("Description").Value = DefDr("DEF_DESC")
                                    ROW.Cells("Uom Id").Value = DefDr("DEF_UOM")

                                    ROW.Cells("VAT").Value = DefDr("DEF_VAT")
                                    ROW.Cells("WHT").Value = DefDr("DEF_SCT")
                                    ROW.Cells("Comparative Price").Value = DefDr("DEF_COM_PRICE")
                                    ROW.Cells(7).Value = MyArray(1)
                                    ' Column 7 was just changed, so Calculate_Detail is told which
                                    ' column changed and which row to recompute.
                                    Calculate_Detail(7, ROW.Index)
                                End If

                                ' The first row takes its class from the T_CLA textbox. Any later
                                ' row copies Class Id and Location Id from the row above it; for
                                ' example, picking an item on row 3 copies both values from row 2.
                                If ROW.Index = 0 Then
                                    ROW.Cells("Class Id").Value = T_CLA.Text.Trim
                                Else
                                    Dim _ROW2 = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    ROW.Cells("Class Id").Value = _ROW2.Cells("Class Id").Value
                                    ROW.Cells("Location Id").Value = _ROW2.Cells("Location Id").Value
                                End If

                            Case DialogResult.Yes
                                MyAddNewItem(True, ROW)
                        End Select
                    End With
                    End Using

                Case "Uom Id"
                    Using DLG As New DIALOG
                    With DLG
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        ' NullOK wraps the cell values before they are passed, so empty cells can
                        ' still be given to the unit lookup along with the row's item.
                        .Pro_Param.Add(NullOK(ROW.Cells("Uom Id").Value))
                        .Pro_Param.Add(NullOK(ROW.Cells("Item Id").Value))

                        .ShowDialog()

                        Select Case .DialogResult
                            Case DialogResult.OK
                                Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                ROW.Cells("Uom Id").Value = _ROW.Cells(0).Value
                                If C_TYPE.Text.Trim = "General Item Sale" Then
                                    ' Only the comparative price and column 7 are refreshed for a
                                    ' new unit. Description, VAT and WHT keep the values set when
                                    ' the item was picked.
                                    Dim MyArray As List(Of Object) = MyDefUomAndPrice(ROW.Cells("Item Id").Value, ROW.Cells("Uom Id").Value)
                                    Dim DefDr As DataRow = TryCast(MyArray(0), DataRow)
                                    ROW.Cells("Comparative Price").Value = DefDr("DEF_COM_PRICE")
                                    ROW.Cells(7).Value = MyArray(1)
                                    Calculate_Detail(7, ROW.Index)
                                End If
                            Case DialogResult.Yes
                                MyAddNewItem(False, ROW)
                        End Select


                    End With
                    End Using

                Case "Description"
                    Dim ROW_D As DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                    ' The DESC dialog opens with the current description with trailing spaces
                    ' trimmed. Cancelling leaves the cell unchanged.
                    Using DLG As New DESC(NullOK(ROW_D.Value).TrimEnd)
                    If DLG.ShowDialog() = DialogResult.OK Then
                        ROW_D.Value = DLG.T_DESC.Text.TrimEnd
                    End If
                    End Using

                Case "Location Id"
                    Using DLG As New DIALOG
                    With DLG
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(ROW.Cells("Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case DialogResult.OK
                                Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                ROW.Cells("Location Id").Value = _ROW.Cells(0).Value
                            Case DialogResult.Yes
                                ' Yes passes the row to MyAddNewLocation rather than copying a
                                ' selection.
                                MyAddNewLocation(ROW)
                        End Select
                    End With
                    End Using

                Case "Class Id"
                    Using DLG As New DIALOG
                    With DLG
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(ROW.Cells("Class Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case DialogResult.OK
                                Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                ROW.Cells("Class Id").Value = _ROW.Cells(0).Value
                            Case DialogResult.Yes
                                ' Yes passes the row to MyAddNewClass rather than copying a
                                ' selection.
                                MyAddNewClass(ROW)
                        End Select
                    End With
                    End Using

                Case "Account Id"
                    Using DLG As New DIALOG
                    With DLG
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(ROW.Cells("Account Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case DialogResult.OK
                                Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                ROW.Cells("Account Id").Value = _ROW.Cells(0).Value
                                ROW.Cells("Account Name").Value = _ROW.Cells(1).Value
                                ' Choosing an account sets Class Id in the same way as an item
                                ' pick: from T_CLA on the first row, otherwise from the row above.
                                ' Location Id is not copied here.
                                If ROW.Index = 0 Then
                                    ROW.Cells("Class Id").Value = T_CLA.Text.Trim
                                Else
                                    Dim _ROW2 = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    ROW.Cells("Class Id").Value = _ROW2.Cells("Class Id").Value
                                End If

                            Case DialogResult.Yes
                                MyAddNewAccount(ROW)
                        End Select
                    End With
                    End Using

                Case "Lot Number"
                    Using DLG As New DIALOG
                    With DLG
                        ' Pro_AddNew is not set for the lot lookup, and Yes is not handled.
                        ' Location and item are passed so the dialog receives the row's context.
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                        .Pro_Param.Add(NullOK(ROW.Cells("Lot Number").Value))
                        .Pro_Param.Add(NullOK(ROW.Cells("Location Id").Value))
                        .Pro_Param.Add(NullOK(ROW.Cells("Item Id").Value))

                        Select Case .ShowDialog
                            Case System.Windows.Forms.DialogResult.OK
                                Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                ' The chosen row fills two columns: its first cell goes to the
                                ' "Lot" column and its second cell to the visible "Lot Number".
                                ROW.Cells("Lot").Value = _ROW.Cells(0).Value
                                ROW.Cells("Lot Number").Value = _ROW.Cells(1).Value
                        End Select
                    End With
                    End Using
                Case "Job No."
                    Using DLG As New DIALOG
                    With DLG
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JOB"
                        .Pro_Param.Add(ROW.Cells("Job No.").Value)
                        Select Case .ShowDialog
                            Case System.Windows.Forms.DialogResult.OK
                                Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                ' Task and planning line values are passed to their own dialogs
                                ' together with the Job No., so they belong to that job. A
                                ' different job therefore blanks both, while re-picking the same
                                ' job keeps them.
                                If NullOK(ROW.Cells("Job No.").Value) <> NullOK(_ROW.Cells(0).Value) Then
                                    ROW.Cells("Job Task No.").Value = "" : ROW.Cells("Job Planning Line No.").Value = ""
                                End If

                                ROW.Cells("Job No.").Value = _ROW.Cells(0).Value
                        End Select
                    End With
                    End Using

                Case "Job Task No."
                    Using DLG As New DIALOG
                    With DLG
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_TASK"
                        .Pro_Param.Add(NullOK(ROW.Cells("Job Task No.").Value))
                        .Pro_Param.Add(NullOK(ROW.Cells("Job No.").Value))
                        Select Case .ShowDialog
                            Case System.Windows.Forms.DialogResult.OK
                                Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                ' In the same way, changing the task blanks the planning line,
                                ' which is looked up with the job and task as parameters.
                                If NullOK(ROW.Cells("Job Task No.").Value) <> NullOK(_ROW.Cells(0).Value) Then
                                    ROW.Cells("Job Planning Line No.").Value = ""
                                End If
                                ROW.Cells("Job Task No.").Value = _ROW.Cells(0).Value
                        End Select
                    End With
                    End Using

                Case "Job Planning Line No."
                    Using DLG As New DIALOG
                    With DLG
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JPL"
                        .Pro_Param.Add(NullOK(ROW.Cells("Job Planning Line No.").Value))
                        .Pro_Param.Add(NullOK(ROW.Cells("Job No.").Value))
                        .Pro_Param.Add(NullOK(ROW.Cells("Job Task No.").Value))
                        ' A fixed "BILLABLE" value is passed after the job and task.
                        .Pro_Param.Add("BILLABLE")
                        Select Case .ShowDialog
                            Case System.Windows.Forms.DialogResult.OK
                                Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                ROW.Cells("Job Planning Line No.").Value = _ROW.Cells(0).Value
                        End Select
                    End With
                    End Using
            End Select

            ' Commits the value written into the cell and returns focus to the grid, so keyboard
            ' entry can carry on after the dialog closes.
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.WARNING, MSG_KEY.Retry_Later, ex.Message)
        End Try
    End Sub
    Sub DGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        ' The grid reuses its editing TextBox, so each time editing starts the current control is
        ' captured here for the KeyDown hookup below.
        TXT_GRID = TryCast(e.Control, TextBox)
        ' Removing the handler before adding it keeps a reused editor from gaining a second
        ' subscription, which would make OnKeyDownCell run more than once per key.
        If TXT_GRID.IsHandleCreated Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
End Class
