' Gives the form's item grid lookup pickers for its editable columns. A button handler opens a
' modal DIALOG for the column named in BTN_GRID.Tag, feeding it a stored procedure name and
' parameters, and copies the chosen row back into the current grid row, filling dependent columns
' along the way. While a cell is being edited, its text box editor sends F5 to that same button
' and F12 to a SHOW form embedded over the grid next to the cell. SHOW's grid, close and add-new
' events are wired to the handlers at the end, which read the form-level CTRL value set before
' each popup opens. CTRL decides which add-new routine runs and where focus returns.
Imports CustomClass

Partial Public Class IC_IA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the grid's current text editor and is replaced each time editing starts. The F12 popup
    ''' is handed it through Pro_TextBox, and its Tag selects which lookup F12 opens.
    ''' </summary>
    Private WithEvents TXT_GRID As TextBox

    ''' <summary>
    ''' Every branch except Adjustment Type reaches AJA, either by GoTo or by falling out of the
    ''' Select, so the edit is committed and the grid refocused even when a dialog is cancelled.
    ''' </summary>
    Public Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            ' With no current cell this throws, and the catch below reports it as a loading
            ' message instead of failing.
            Dim DGV_R As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)

            Select Case BTN_GRID.Tag
                Case "Lot Number"
                    ' NullOK turns the current lot, location and item into dialog parameters. On
                    ' OK, the first two columns of the selected row fill Lot and Lot Number, so
                    ' the grid keeps both the lot key and its visible number.
                    Using MyDIA As New DIALOG
                    With MyDIA
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                        .Pro_Param.Add(NullOK(DGV_R.Cells("Lot Number").Value))
                        .Pro_Param.Add(NullOK(DGV_R.Cells("Location Id").Value))
                        .Pro_Param.Add(NullOK(DGV_R.Cells("Item Id").Value))
                        .ShowDialog()
                        If .DialogResult = Windows.Forms.DialogResult.OK Then
                            Dim READ_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            DGV_R.Cells("Lot").Value = READ_ROW.Cells(0).Value
                            DGV_R.Cells("Lot Number").Value = READ_ROW.Cells(1).Value
                            GoTo AJA
                        End If
                    End With
                    End Using

                Case "Item Id"
                    Using MyDIA As New DIALOG
                    With MyDIA
                        ' Pro_AddNew lets the dialog end with DialogResult.Yes, which is handled
                        ' below by passing this row to MyAddNewItem.
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(DGV_R.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK

                                ' By how the values are copied, column 0 of the picked row is the
                                ' item id and column 1 its name. The remaining defaults below are
                                ' derived from that id.
                                Dim READ_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                DGV_R.Cells("Item Id").Value = READ_ROW.Cells(0).Value
                                DGV_R.Cells("Item Name").Value = READ_ROW.Cells(1).Value


                                ' Only element 0 of the returned list is used, as the item's
                                ' default unit of measure. The second argument is passed empty.
                                Dim READ_VAL As List(Of Object)
                                'READ_VAL(0) = UOM 
                                READ_VAL = MyDefUomAndPrice(DGV_R.Cells("Item Id").Value, "")
                                DGV_R.Cells("Uom Id").Value = READ_VAL(0)

                                ' Element 0 of the returned array fills Batch No and element 1
                                ' fills Location Id, overwriting any earlier values in this row.
                                Dim MyBatchLoc As String() = BatchLoc(DGV_R.Cells("Item Id").Value)
                                DGV_R.Cells("Batch No").Value = MyBatchLoc(0)
                                DGV_R.Cells("Location Id").Value = MyBatchLoc(1)

                                ' Class Id is only filled when blank. The first row takes the
                                ' header class box T_CLA, and later rows copy the row directly
                                ' above.
                                If DGV_R.Index = 0 Then
                                    If NullOK(DGV_R.Cells("Class Id").Value) = "" Then
                                        DGV_R.Cells("Class Id").Value = T_CLA.Text.Trim
                                    End If
                                Else
                                    ' CurrentCell.RowIndex equals DGV_R.Index here, so this is the
                                    ' row immediately above the one being edited.
                                    Dim DGV_BEFORE As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    If NullOK(DGV_R.Cells("Class Id").Value) = "" Then
                                        DGV_R.Cells("Class Id").Value = DGV_BEFORE.Cells("Class Id").Value
                                    End If
                                    ' Picks the last other row that has both a location and a
                                    ' batch, as a location fallback. Example: if rows 0 and 2 are
                                    ' complete and row 3 is edited, row 2 is chosen.
                                    Dim DGV_BEFORE_LOC As DataGridViewRow _
                                        = (From DGV_ROWS As DataGridViewRow In DGV.Rows
                                                  Where NullOK(DGV_ROWS.Cells("Location Id").Value) <> "" _
                                                    AndAlso NullOK(DGV_ROWS.Cells("Batch No").Value) <> "" _
                                                    AndAlso DGV_ROWS.Index <> DGV_R.Index
                                                 Select DGV_ROWS).LastOrDefault

                                    ' Only when BatchLoc left this row with neither location nor
                                    ' batch is the location copied from that row. Batch No stays
                                    ' blank in that case.
                                    If NullOK(DGV_R.Cells("Location Id").Value) = "" _
                                        And NullOK(DGV_R.Cells("Batch No").Value) = "" _
                                        And IsNothing(DGV_BEFORE_LOC) = False Then


                                        DGV_R.Cells("Location Id").Value = DGV_BEFORE_LOC.Cells("Location Id").Value
                                    End If
                                End If

                            ' Yes means the user chose to add a new item instead of picking one.
                            ' True tells MyAddNewItem this came from the item column, and the UOM
                            ' branch passes False.
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewItem(True, DGV_R)
                        End Select

                    End With
                    End Using

                    GoTo AJA
                ' Free text is edited in the DESC window, preloaded with the cell text trimmed at
                ' the end. Only OK writes back, again trimmed at the end.
                Case "Description"
                    Dim TXT As DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                    Using DESC As New DESC(NullOK(TXT.Value).TrimEnd)
                    If DESC.ShowDialog = Windows.Forms.DialogResult.OK Then
                        TXT.Value = DESC.T_DESC.Text.TrimEnd
                    End If
                    End Using

                ' Same pattern as the item lookup: OK copies column 0 into Location Id, and Yes
                ' hands the row to MyAddNewLocation.
                Case "Location Id"
                    Using MyDIA As New DIALOG
                    With MyDIA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(DGV_R.Cells("Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim READ_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                DGV_R.Cells("Location Id").Value = READ_ROW.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewLocation(DGV_R)
                        End Select
                    End With
                    End Using

                    GoTo AJA
                Case "Class Id"

                    ' Class lookup: OK copies column 0 into Class Id, and Yes hands the row to
                    ' MyAddNewClass.
                    Using MyDIA As New DIALOG
                    With MyDIA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(DGV_R.Cells("Class Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim READ_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                DGV_R.Cells("Class Id").Value = READ_ROW.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewClass(DGV_R)
                        End Select
                    End With
                    End Using
                    GoTo AJA
                Case "Uom Id"
                    ' The UOM list is filtered by the row's item id as the second parameter, so
                    ' changing Item Id changes what this offers.
                    Using MyDIA As New DIALOG
                    With MyDIA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        .Pro_Param.Add(NullOK(DGV_R.Cells("Uom Id").Value))
                        .Pro_Param.Add(NullOK(DGV_R.Cells("Item Id").Value))
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim READ_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                                DGV_R.Cells("Uom Id").Value = READ_ROW.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewItem(False, DGV_R)
                        End Select
                    End With
                    End Using
                    GoTo AJA
                ' A batch pick sets both Batch No and Location Id from columns 0 and 1, keeping
                ' the two consistent with each other.
                Case "Batch No"
                    Using MyDIA As New DIALOG
                    With MyDIA
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_BATCH"
                        .Pro_Param.Add(DGV_R.Cells("Batch No").Value)
                        .Pro_Param.Add(NullOK(DGV_R.Cells("Item Id").Value))
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Dim READ_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            DGV_R.Cells("Batch No").Value = READ_ROW.Cells(0).Value
                            DGV_R.Cells("Location Id").Value = READ_ROW.Cells(1).Value
                            GoTo AJA
                        End If
                    End With
                    End Using
                Case "Adjustment Type"

                    ' Opens an in-form SHOW popup over the grid instead of a modal dialog. The
                    ' choices come from a fixed three-row table rather than a procedure, and the
                    ' cell's current value is passed through Pro_ProcedureName.
                    Dim TEMP_SHOW As New SHOW With {.TopLevel = False,
                                                    .Pro_TextBox = TXT_GRID,
                                                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom}

                    Dim SHOW_DGV As CustomDataGridView = TryCast(TEMP_SHOW.Controls("dgv"), CustomDataGridView)
                    AddHandler TEMP_SHOW.FormClosing, AddressOf Temp_Form_Closing
                    AddHandler SHOW_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler SHOW_DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                    Dim DT As New DataTable
                    DT.Columns.Add("Adjustment Type", GetType(String))
                    DT.Rows.Add("Quantity")
                    DT.Rows.Add("Cost")
                    DT.Rows.Add("Both")
                    TEMP_SHOW.Pro_DT = DT
                    TEMP_SHOW.Pro_ProcedureName = NullOK(DGV_R.Cells("Adjustment Type").Value)

                    ' T_TYPE matches no case in Temp_Form_Closing, so closing this popup returns
                    ' focus to the grid.
                    CTRL = CTRL_KEYPRESS.T_TYPE

                    Me.Controls.Add(TEMP_SHOW)
                    Dim WIN_CELL_REC As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                    ' A cell in the lower half of the grid gets the popup pinned to the grid's
                    ' top, otherwise it opens just under the cell, overlapping it by one pixel.
                    ' Either way it is the cell's width and four cell heights tall.
                    If WIN_CELL_REC.Y > DGV.Height / 2 Then
                        TEMP_SHOW.Size = New Size(WIN_CELL_REC.Width, WIN_CELL_REC.Height * 4) 'Define Size as you want.
                        TEMP_SHOW.Location = New Point(WIN_CELL_REC.X + DGV.Left, 0 + DGV.Top)
                    Else
                        TEMP_SHOW.Size = New Size(WIN_CELL_REC.Width, WIN_CELL_REC.Height * 4) 'Define Size as you want.
                        TEMP_SHOW.Location = New Point(WIN_CELL_REC.X + DGV.Left, WIN_CELL_REC.Y + WIN_CELL_REC.Height - 1 + DGV.Top)
                    End If

                    TEMP_SHOW.BringToFront()
                    TEMP_SHOW.Show()
                    TEMP_SHOW.DGV.Focus()
                    ' An empty list closes the popup with a not-found message, and a single row is
                    ' accepted at once as if double-clicked.
                    Select Case TEMP_SHOW.DGV.RowCount
                        Case 0
                            TEMP_SHOW.Close()
                            Loading_Message(MSG_TYPE.EXC, MSG_KEY.NOT_FOUND)
                        Case 1
                            Call DoubleClick_KeyPress(SHOW_DGV)
                    End Select
                    ' Exits before AJA, so the cell stays in edit mode for the popup to write
                    ' into.
                    Exit Sub
            End Select
AJA:
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.LOADING, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The grid reuses its editing control, so the handler is removed before being added again.
    ''' Otherwise a reused editor would run OnKeyDownCell once for every time editing started.
    ''' </summary>
    Sub DGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        If TypeOf e.Control Is TextBox Then

            TXT_GRID = TryCast(e.Control, TextBox)
            If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell

            AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
    End Sub

    ''' <summary>
    ''' F5 reuses the button path for the column in BTN_GRID.Tag. F12 instead opens a non-modal SHOW
    ''' popup filtered by the text typed so far.
    ''' </summary>
    Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        Try

            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim TEMP_SHOW As New SHOW With {.TopLevel = False,
                                                .Pro_TextBox = TXT_GRID,
                                                .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom}

                Dim SHOW_DGV As CustomDataGridView = TryCast(TEMP_SHOW.Controls("dgv"), CustomDataGridView)
                AddHandler TEMP_SHOW.FormClosing, AddressOf Temp_Form_Closing
                AddHandler SHOW_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler SHOW_DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                ' The popup's add button closes it and runs the add-new routine chosen by CTRL in
                ' Temp_AddNew.
                AddHandler TEMP_SHOW.B_ADD.Click, AddressOf Temp_AddNew

                ' Each case sets CTRL before the popup opens, so Temp_AddNew and Temp_Form_Closing
                ' know which column it came from.
                Select Case TXT_GRID.Tag

                    Case "Item Id"
                        CTRL = CTRL_KEYPRESS.T_ITE
                        With TEMP_SHOW
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")

                        End With
                    Case "Location Id"
                        CTRL = CTRL_KEYPRESS.T_LOC
                        With TEMP_SHOW
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")

                        End With
                    Case "Class Id"
                        CTRL = CTRL_KEYPRESS.T_CLA_D
                        With TEMP_SHOW
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")

                        End With
                    Case "Uom Id"
                        CTRL = CTRL_KEYPRESS.T_ITE_UOM
                        Dim DGV_ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                        With TEMP_SHOW
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            ' The item filter is the row's first cell taken by position, not by
                            ' column name.
                            .Pro_Param.Add(NullOK(DGV_ROW.Cells(0).Value))

                        End With

                    Case "Lot Number"

                        CTRL = CTRL_KEYPRESS.T_LOT_NUM
                        Dim DGV_ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                        With TEMP_SHOW
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add(NullOK(DGV_ROW.Cells("Location Id").Value))
                            .Pro_Param.Add(NullOK(DGV_ROW.Cells("Item Id").Value))
                        End With

                    ' Free-text columns have no lookup, so F12 does nothing there.
                    Case "Item Name", "Description"
                        Exit Sub

                    ' In any other column, F12 jumps to the first cell of the last row. Only an
                    ' empty grid falls through to the popup code.
                    Case Else
                        If DGV.RowCount > 0 Then
                            DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                            Exit Sub
                        End If
                End Select


                Me.Controls.Add(TEMP_SHOW)
                Dim WIN_CELL_REC As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)

                ' The popup runs from the cell to the grid's right edge. Example: grid height 400
                ' and a cell at Y 100 with height 20 (bottom 120) is in the upper half. That gives
                ' height 400-120+1=281, placed at Y 119 plus DGV.Top. A lower-half cell instead
                ' fills the space above it from the grid's top.
                If WIN_CELL_REC.Y > DGV.Height / 2 Then
                    TEMP_SHOW.Size = New Size(DGV.Width - WIN_CELL_REC.Left, WIN_CELL_REC.Y)
                    TEMP_SHOW.Location = New Point(WIN_CELL_REC.X + DGV.Left, 0 + DGV.Top)
                Else
                    TEMP_SHOW.Size = New Size(DGV.Width - WIN_CELL_REC.Left, DGV.Height - WIN_CELL_REC.Bottom + 1)
                    TEMP_SHOW.Location = New Point(WIN_CELL_REC.X + DGV.Left, WIN_CELL_REC.Y + WIN_CELL_REC.Height - 1 + DGV.Top)
                End If

                TEMP_SHOW.BringToFront()
                TEMP_SHOW.Show()
                TEMP_SHOW.DGV.Focus()
                ' Same rule as the Adjustment Type popup: no rows gives a not-found message, and
                ' exactly one row is picked automatically.
                Select Case TEMP_SHOW.DGV.RowCount
                    Case 0
                        TEMP_SHOW.Close()
                        Loading_Message(MSG_TYPE.EXC, MSG_KEY.NOT_FOUND)
                    Case 1
                        Call DoubleClick_KeyPress(SHOW_DGV)
                End Select

                Exit Sub

            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.LOADING, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the open popup among the form's controls by the name SHOW and closes it, and repaints
    ''' before any add-new window opens. T_CLA_F is the header class box, so no grid row is passed
    ''' for it.
    ''' </summary>
    Sub Temp_AddNew(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ME_SHOW As Form = TryCast(Controls("SHOW"), Form)
        ME_SHOW.Close()
        Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_CLA_F
                MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_D
                MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_LOC
                MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE
                MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE_UOM
                MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))
        End Select
    End Sub


    ''' <summary>
    ''' Index -1 means a header was clicked, so only real cells select a row.
    ''' </summary>
    Sub Temp_GridView_CellDoubleClick(ByVal sender As System.Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Call DoubleClick_KeyPress(sender)
        End If
    End Sub
    ''' <summary>
    ''' Enter on the popup's grid selects the row just as a double-click does.
    ''' </summary>
    Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                Call DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Returns focus to where the popup was opened from: the header id or class box for their CTRL
    ''' values, and the grid for every other value.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As System.Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_CLA_F
                T_CLA.Focus()
            Case Else
                DGV.Focus()
                DGV.Select()
        End Select
    End Sub

End Class
