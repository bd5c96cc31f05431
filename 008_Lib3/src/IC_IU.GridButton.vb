' Opens a lookup for the grid cell named by BTN_GRID's Tag and writes the chosen values back into
' the current row of DGV. Most columns use CustomClass.DIALOG: a stored procedure name is set,
' parameters are taken from the same row, and after OK the dialog's selected row fills one or more
' cells. Some choices also clear or fill related cells in the row. "Description" uses the DESC
' editor instead. "Usage Type" puts an embedded SHOW list over the cell and leaves early. Any
' exception goes to Loading_Message.
Imports CustomClass.CustomModule

Partial Public Class IC_IU
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handed to the Usage Type popup as its Pro_TextBox; WithEvents allows Handles clauses on it
    ''' elsewhere in the partial class.
    ''' </summary>
    Private WithEvents TXT_GRID As TextBox

    ''' <summary>
    ''' Every lookup except Usage Type follows the same order: read the current row, show a modal
    ''' dialog, copy cells from the dialog's selected row, then commit the edit and refocus the
    ''' grid.
    ''' </summary>
    Public Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            ' SEL is the row of the current cell, and every branch reads from and writes to it; if
            ' CurrentCell is Nothing, this throws and the Catch reports it.
            Dim SEL As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)

            ' The Tag is compared with column captions, so each Case must match the Tag text
            ' exactly; a Tag that matches no Case skips straight to EndEdit and Select.
            Select Case BTN_GRID.Tag
                Case "Job No."
                    ' Using disposes the dialog after it closes, so its grid is read only inside
                    ' this block.
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JOB"
                        .Pro_Param.Add(SEL.Cells("Job No.").Value)
                        .ShowDialog()
                        If .DialogResult = DialogResult.OK Then
                            ' SelectedRows(0) expects a row to be selected after OK; if none is,
                            ' the index error is caught and reported.
                            With .dgv.SelectedRows(0)
                                ' A change of job clears Task and Planning Line, because those
                                ' values belong to the old job; picking the same job (for example
                                ' J1 again) keeps them.
                                If NullOK(SEL.Cells("Job No.").Value) <> NullOK(.Cells(0).Value) Then
                                    SEL.Cells("Job Task No.").Value = ""
                                    SEL.Cells("Job Planning Line No.").Value = ""
                                End If
                                ' The new job is written only after the comparison above, so that
                                ' check sees the old value.
                                SEL.Cells("Job No.").Value = .Cells(0).Value
                            End With
                        End If
                    End With
                    End Using


                Case "Job Task No."
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_TASK"
                        .Pro_Param.Add(NullOK(SEL.Cells("Job Task No.").Value))
                        ' The current task comes first and the job second, so the task list the
                        ' procedure returns can be limited to the row's job.
                        .Pro_Param.Add((NullOK(SEL.Cells("Job No.").Value)))

                        .ShowDialog()
                        If .DialogResult = DialogResult.OK Then
                            With .dgv.SelectedRows(0)
                                ' A new task clears only the Planning Line, which belongs to the
                                ' task; Job No. is left alone.
                                If NullOK(SEL.Cells("Job Task No.").Value) <> NullOK(.Cells(0).Value) Then
                                    SEL.Cells("Job Planning Line No.").Value = ""
                                End If
                                SEL.Cells("Job Task No.").Value = .Cells(0).Value
                            End With
                        End If
                    End With
                    End Using


                Case "Job Planning Line No."
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JPL"
                        ' Four parameters in order: current line, job, task and the fixed "BUDGET"
                        ' value, so the list is narrowed by the row's job and task.
                        .Pro_Param.Add(NullOK(SEL.Cells("Job Planning Line No.").Value))
                        .Pro_Param.Add(NullOK(SEL.Cells("Job No.").Value))
                        .Pro_Param.Add(NullOK(SEL.Cells("Job Task No.").Value))
                        .Pro_Param.Add("BUDGET")
                        .ShowDialog()
                        If .DialogResult = DialogResult.OK Then
                            With .dgv.SelectedRows(0)
                                SEL.Cells("Job Planning Line No.").Value = .Cells(0).Value
                            End With
                        End If
                    End With
                    End Using


                Case "Lot Number"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                        .Pro_Param.Add(NullOK(SEL.Cells("Lot Number").Value))
                        ' The lot list is narrowed by the row's location and item, so both should
                        ' be set before this lookup is useful.
                        .Pro_Param.Add(NullOK(SEL.Cells("Location Id").Value))
                        .Pro_Param.Add(NullOK(SEL.Cells("Item Id").Value))


                        .ShowDialog()
                        If .DialogResult = DialogResult.OK Then
                            With .dgv.SelectedRows(0)
                                ' The picked row fills two cells: its first column goes to "Lot"
                                ' and its second to "Lot Number".
                                SEL.Cells("Lot").Value = .Cells(0).Value
                                SEL.Cells("Lot Number").Value = .Cells(1).Value
                            End With
                        End If
                    End With
                    End Using

                Case "Item Id"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        ' With Pro_AddNew set, ShowDialog can also return Yes; Yes runs the
                        ' add-new path instead of copying cells.
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(SEL.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")

                        Select Case .ShowDialog()
                            Case DialogResult.OK
                                With .dgv.SelectedRows(0)
                                    SEL.Cells("Item Id").Value = .Cells(0).Value
                                    SEL.Cells("Item Name").Value = .Cells(1).Value
                                    ' MyDefUomAndPrice is passed the new Item Id and an empty
                                    ' string; only element 0 of its result is used, as the default
                                    ' UOM.
                                    Dim DefaultUomAndPrice = MyDefUomAndPrice(SEL.Cells("Item Id").Value, "")
                                    SEL.Cells("Uom Id").Value = DefaultUomAndPrice(0)
                                    ' The usage account is filled only when blank, so an account
                                    ' the user already chose survives a change of item.
                                    If NullOK(SEL.Cells("Usage Acc. Id").Value) = "" Then
                                        ' Inside this With, .Cells(0) is the dialog's picked item,
                                        ' the same value just stored in Item Id; dt2(0) takes the
                                        ' first row, so an empty result throws and is reported.
                                        Dim dt2 As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_ACC_DEF", "P1", "IC-IU", "P2", .Cells(0).Value, "P3", "NA").Tables(0)
                                        SEL.Cells("Usage Acc. Id").Value = dt2(0).Item(0)
                                        SEL.Cells("Usage Acc. Name").Value = dt2(0).Item(1)
                                    End If

                                    ' The first row takes Class from T_CLA and defaults Usage Type
                                    ' to "Apply to GL Account". Later rows copy Usage Type,
                                    ' Location and Class from the row above, but only into blank
                                    ' cells; for example, row 3 with no location gets row 2's
                                    ' location.
                                    If SEL.Index = 0 Then
                                        If NullOK(SEL.Cells("Class Id").Value) = "" Then SEL.Cells("Class Id").Value = T_CLA.Text.Trim
                                        If NullOK(SEL.Cells("Usage Type").Value) = "" Then SEL.Cells("Usage Type").Value = "Apply to GL Account"
                                    Else
                                        ' CurrentCell.RowIndex - 1 is SEL.Index - 1, because SEL
                                        ' was taken from that row; the branch runs only when
                                        ' SEL.Index > 0, so the index is never negative.
                                        Dim PrevRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                        If NullOK(SEL.Cells("Usage Type").Value) = "" Then SEL.Cells("Usage Type").Value = PrevRow.Cells("Usage Type").Value
                                        If NullOK(SEL.Cells("Location Id").Value) = "" Then SEL.Cells("Location Id").Value = PrevRow.Cells("Location Id").Value
                                        If NullOK(SEL.Cells("Class Id").Value) = "" Then SEL.Cells("Class Id").Value = PrevRow.Cells("Class Id").Value
                                    End If

                                End With
                            Case DialogResult.Yes
                                ' Yes means the user chose to add a new item; MyAddNewItem
                                ' receives True here and in Apply to Item Id, but False in the UOM
                                ' branch.
                                MyAddNewItem(True, SEL)
                        End Select
                    End With
                    End Using

                Case "Usage Acc. Id"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(SEL.Cells("Usage Acc. Id").Value)
                        .Pro_Param.Add("TRUE")
                        Select Case .ShowDialog()
                            Case DialogResult.OK
                                With .dgv.SelectedRows(0)
                                    SEL.Cells("Usage Acc. Id").Value = .Cells(0).Value
                                    SEL.Cells("Usage Acc. Name").Value = .Cells(1).Value
                                End With
                            Case DialogResult.Yes
                                ' Yes from the account dialog hands the row to MyAddNewAccount
                                ' rather than copying cells.
                                MyAddNewAccount(SEL)
                        End Select
                    End With
                    End Using

                Case "Apply to Item Id"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(SEL.Cells("Apply to Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        Select Case .ShowDialog()
                            Case DialogResult.OK
                                With .dgv.SelectedRows(0)
                                    SEL.Cells("Apply to Item Id").Value = .Cells(0).Value
                                    SEL.Cells("Apply to Item Name").Value = .Cells(1).Value
                                    ' BatchLoc gives the default batch at index 0 and the location
                                    ' at index 1; both overwrite whatever the row held.
                                    Dim DefaultLoc = BatchLoc(SEL.Cells("Apply to Item Id").Value)
                                    SEL.Cells("Apply to Batch No").Value = DefaultLoc(0)
                                    SEL.Cells("Apply to Location Id").Value = DefaultLoc(1)
                                    ' Additional-cost Id and Name are copied from the row above
                                    ' only when blank; the first row gets no default.
                                    If SEL.Index > 0 Then
                                        Dim PrevRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                        If NullOK(SEL.Cells("Apply to AC Id").Value) = "" Then SEL.Cells("Apply to AC Id").Value = PrevRow.Cells("Apply to AC Id").Value
                                        If NullOK(SEL.Cells("Apply to AC Name").Value) = "" Then SEL.Cells("Apply to AC Name").Value = PrevRow.Cells("Apply to AC Name").Value
                                    End If

                                End With
                            Case DialogResult.Yes
                                MyAddNewItem(True, SEL)
                        End Select
                    End With
                    End Using

                Case "Apply to AC Id"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        ' Pro_AddNew is not set here, so only OK is handled and no add-new path
                        ' exists.
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SYS_ADD_COST"
                        .Pro_Param.Add(SEL.Cells("Apply to AC Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = DialogResult.OK Then
                            With .dgv.SelectedRows(0)
                                SEL.Cells("Apply to AC Id").Value = .Cells(0).Value
                                SEL.Cells("Apply to AC Name").Value = .Cells(1).Value
                            End With
                        End If
                    End With
                    End Using

                    'ค้นหาและวางตำแหน่งของ หมายเลขชุดกระทบยอด Apply To
                Case "Apply to Batch No"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_BATCH"
                        .Pro_Param.Add(SEL.Cells("Apply to Batch No").Value)
                        ' Batches are listed for the row's Apply to Item Id, and the pick sets
                        ' both batch and location, the same pair BatchLoc fills.
                        .Pro_Param.Add(NullOK(SEL.Cells("Apply to Item Id").Value))
                        If .ShowDialog = DialogResult.OK Then
                            With .dgv.SelectedRows(0)
                                SEL.Cells("Apply to Batch No").Value = .Cells(0).Value
                                SEL.Cells("Apply to Location Id").Value = .Cells(1).Value
                            End With
                        End If
                    End With
                    End Using

                Case "Description"
                    ' The cell is read again from CurrentCell's row, which is the same row as SEL.
                    Dim DescCell As DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                    ' Trailing spaces are trimmed both from the text passed in and from the text
                    ' saved on OK.
                    Using Dia As New CustomClass.DESC(NullOK(DescCell.Value).TrimEnd)
                    If Dia.ShowDialog = DialogResult.OK Then DescCell.Value = Dia.T_DESC.Text.TrimEnd
                    End Using
                Case "Location Id"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(SEL.Cells("Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        Select Case .ShowDialog()
                            Case DialogResult.OK
                                With .dgv.SelectedRows(0)
                                    SEL.Cells("Location Id").Value = .Cells(0).Value
                                End With
                            Case DialogResult.Yes
                                ' Yes from the location dialog goes to MyAddNewLocation.
                                MyAddNewLocation(SEL)
                        End Select
                    End With
                    End Using

                Case "Class Id"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(SEL.Cells("Class Id").Value)
                        .Pro_Param.Add("TRUE")
                        Select Case .ShowDialog()
                            Case DialogResult.OK
                                With .dgv.SelectedRows(0)
                                    SEL.Cells("Class Id").Value = .Cells(0).Value
                                End With
                            Case DialogResult.Yes
                                ' Yes from the class dialog goes to MyAddNewClass.
                                MyAddNewClass(SEL)
                        End Select
                    End With
                    End Using

                Case "Uom Id"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        .Pro_Param.Add(NullOK(SEL.Cells("Uom Id").Value))
                        ' UOMs are listed for the row's Item Id, so a blank item gives the
                        ' procedure an empty filter value.
                        .Pro_Param.Add(NullOK(SEL.Cells("Item Id").Value))

                        Select Case .ShowDialog()
                            Case DialogResult.OK
                                With .dgv.SelectedRows(0)
                                    SEL.Cells("Uom Id").Value = .Cells(0).Value
                                End With
                            Case DialogResult.Yes
                                ' The UOM add-new path calls MyAddNewItem with False, while the
                                ' item branches pass True.
                                MyAddNewItem(False, SEL)
                        End Select
                    End With
                    End Using
                Case "Usage Type"

                    ' Usage Type has only two fixed options, so a local DataTable replaces a
                    ' stored procedure and the list is a child form rather than a modal dialog.
                    Dim MySHOW As New CustomClass.SHOW
                    With MySHOW
                        ' A Form must have TopLevel False before it can be added to Me.Controls;
                        ' WinForms throws otherwise.
                        .TopLevel = False
                        .Pro_TextBox = TXT_GRID
                        .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
                    End With

                    Dim LookupGrid As CustomClass.CustomDataGridView
                    ' If the "dgv" control is missing or of another type, LookupGrid is Nothing
                    ' and the AddHandler calls below throw into the Catch.
                    LookupGrid = TryCast(MySHOW.Controls("dgv"), CustomClass.CustomDataGridView)

                    ' The handlers are attached on each click to a new SHOW instance, so each
                    ' popup has its own closing, double-click and key handling.
                    AddHandler MySHOW.FormClosing, AddressOf Temp_Form_Closing
                    AddHandler LookupGrid.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler LookupGrid.KeyDown, AddressOf Temp_GridView_KeyDown

                    Dim dt As New DataTable
                    dt.Columns.Add("Usage Type", GetType(String))
                    dt.Rows.Add("Apply to GL Account")
                    dt.Rows.Add("Apply to Item Costing")

                    MySHOW.Pro_DT = dt
                    ' Pro_ProcedureName carries the cell's current Usage Type text here, not a
                    ' procedure name.
                    MySHOW.Pro_ProcedureName = NullOK(SEL.Cells("Usage Type").Value)

                    ' CTRL is set to T_TYPE before the popup appears, so the Temp_ handlers can
                    ' tell what the popup is for.
                    CTRL = CTRL_KEYPRESS.T_TYPE

                    With MySHOW
                        Me.Controls.Add(MySHOW)
                        'ขนาดของ Cell
                        Dim CellBound As Rectangle
                        CellBound = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        ' The popup is three cell heights tall. In the lower half of the grid it
                        ' is placed at the grid's top; otherwise it sits just under the cell,
                        ' overlapping its bottom edge by one pixel. For example, with a grid 400
                        ' high, a cell at Y 250 (over 200) puts it at DGV.Top.
                        If CellBound.Y > DGV.Height / 2 Then
                            MySHOW.Size = New Size(CellBound.Width, CellBound.Height * 3)
                            MySHOW.Location = New Point(CellBound.X + DGV.Left, 0 + DGV.Top)
                        Else
                            MySHOW.Size = New Size(CellBound.Width, CellBound.Height * 3)
                            MySHOW.Location = New Point(CellBound.X + DGV.Left, CellBound.Y + CellBound.Height - 1 + DGV.Top)
                        End If

                        .BringToFront()
                        .Show()
                        .DGV.Focus()

                        ' With no rows the popup closes and a warning is shown; with exactly one
                        ' row that row is chosen at once through DoubleClick_KeyPress; with more
                        ' the list stays open.
                        Select Case .DGV.RowCount
                            Case 0
                                .Close()
                                Loading_Message(MSG_TYPE.Warning, MSG_KEY.NoDataSelected)
                            Case 1
                                DoubleClick_KeyPress(LookupGrid)
                        End Select
                    End With
                    ' Leaving here skips EndEdit and DGV.Select below, so focus stays in the
                    ' popup's grid until a choice is made there.
                    Exit Sub


            End Select

            ' Committing the edit keeps the written values from staying as pending edits, and
            ' DGV.Select returns focus to the grid after the modal dialog.
            DGV.EndEdit()
            DGV.Select()

        Catch ex As Exception
            ' Any failure above, including a missing column name or an empty result set, ends here
            ' with the exception text shown.
            Loading_Message(MSG_TYPE.[Error], MSG_KEY.ERROR_MSG, ex.Message)
        End Try

    End Sub


End Class
