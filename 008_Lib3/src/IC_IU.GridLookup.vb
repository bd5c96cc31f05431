' Gives the IC_IU grid and its header fields F12 lookup pop-ups. When a grid cell's TextBox editor
' appears, a key handler is attached to it. F12 then builds an embedded SHOW form whose stored
' procedure and parameters depend on the editor's Tag. The shared CTRL field records which column
' or field started the lookup, and the pop-up's double-click, Enter, add-new and closing handlers
' all branch on it, so it must be set before the pop-up is shown. Choosing a pop-up row copies its
' values into the current DGV row or into header text boxes, then closes the pop-up, and focus
' returns where CTRL says.
Imports CustomClass.CustomModule
Imports CustomClass
Partial Public Class IC_IU
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The grid can hand the same editing TextBox to many cells, so the handler is removed before
    ''' it is added again; otherwise OnKeyDownCell would run once more per key press for every cell
    ''' edited. TXT_GRID keeps the current editor for OnKeyDownCell to read.
    ''' </summary>
    Public Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        If TypeOf e.Control Is TextBox Then
            TXT_GRID = TryCast(e.Control, TextBox)
            If TXT_GRID.IsHandleCreated Then
                RemoveHandler TXT_GRID.KeyDown, New System.Windows.Forms.KeyEventHandler(AddressOf OnKeyDownCell)
            End If
            AddHandler TXT_GRID.KeyDown, New System.Windows.Forms.KeyEventHandler(AddressOf OnKeyDownCell)
        End If
    End Sub
    Public Sub OnKeyDownCell(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            ' F5 is passed to BTN_GRID on every column, before any Tag check.
            If e.KeyCode = Keys.F5 Then BTN_GRID.PerformClick()
            If e.KeyCode = Keys.F12 Then
                ' TopLevel is turned off so the pop-up can sit inside this form's Controls and be
                ' placed over the grid. Temp_AddNew and DoubleClick_KeyPress find it again through
                ' Me.Controls.Item("SHOW").
                Dim MyForm As New SHOW
                MyForm.TopLevel = False
                MyForm.Pro_TextBox = TXT_GRID
                MyForm.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                With MyForm
                    Dim MyGRID As CustomDataGridView = TryCast(.Controls.Item("dgv"), CustomDataGridView)
                    ' The handlers are attached before the Tag is checked, so a pop-up that is
                    ' never shown still carries them. All of them act on the shared CTRL set in
                    ' the Select below.
                    AddHandler .FormClosing, New FormClosingEventHandler(AddressOf Temp_Form_Closing)
                    AddHandler MyGRID.CellDoubleClick, New System.Windows.Forms.DataGridViewCellEventHandler(AddressOf Temp_GridView_CellDoubleClick)
                    AddHandler MyGRID.KeyDown, New System.Windows.Forms.KeyEventHandler(AddressOf Temp_GridView_KeyDown)
                    AddHandler .B_ADD.Click, New System.EventHandler(AddressOf Temp_AddNew)
                    ' The editor's Tag holds the column name. Each case sets CTRL for the later
                    ' handlers, picks the procedure and, for some columns, enables the add-new
                    ' button. It passes the trimmed typed text first, so whatever the user typed
                    ' becomes the lookup's first parameter.
                    Select Case TXT_GRID.Tag
                        Case "Item Id"
                            CTRL = CTRL_KEYPRESS.T_ITE
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Usage Acc. Id"
                            CTRL = CTRL_KEYPRESS.T_APP_AC
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Apply to Item Id"
                            CTRL = CTRL_KEYPRESS.T_APP_ITE
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Apply to AC Id"
                            CTRL = CTRL_KEYPRESS.T_ACC
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SYS_ADD_COST"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Apply to Batch No"
                            CTRL = CTRL_KEYPRESS.T_APP_BAT
                            ' The batch lookup also passes this row's Apply to Item Id, so the
                            ' item should be chosen before its batch. NullOK is the same helper
                            ' used below to test cells for an empty string.
                            Dim MyRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_BATCH"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add(NullOK(MyRow.Cells("Apply to Item Id").Value))
                            .Pro_Param.Add("TRUE")
                        Case "Usage Acc. Id"
                            .Pro_AddNew = True
                            CTRL = CTRL_KEYPRESS.T_ACC
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        ' Usage Type opens no dialog here. It reuses BTN_GRID and leaves before
                        ' the pop-up is added to the form, so MyForm is discarded unseen.
                        Case "Usage Type"
                            BTN_GRID.PerformClick()
                            Exit Sub
                        Case "Location Id"
                            CTRL = CTRL_KEYPRESS.T_LOC
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Class Id"
                            CTRL = CTRL_KEYPRESS.T_CLA_D
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Uom Id"
                            CTRL = CTRL_KEYPRESS.T_ITE_UOM
                            ' The Uom lookup is filtered by the value in this row's first cell.
                            Dim MyRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add(NullOK(MyRow.Cells(0).Value))
                        Case "Lot Number"
                            CTRL = CTRL_KEYPRESS.T_LOT_NUM
                            ' The lot lookup takes both Location Id and Item Id from the current
                            ' row, so both should be filled before pressing F12 here.
                            Dim MyRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add(NullOK(MyRow.Cells("Location Id").Value))
                            .Pro_Param.Add(NullOK(MyRow.Cells("Item Id").Value))
                        Case Else
                            ' Item Name and Description ignore F12. Any other column with rows
                            ' present moves the current cell to the first cell of the last row and
                            ' leaves without showing a pop-up.
                            If TXT_GRID.Tag = "Item Name" Or TXT_GRID.Tag = "Description" Then Exit Sub
                            If DGV.RowCount > 0 Then
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                Exit Sub
                            End If
                    End Select
                    With MyForm
                        Me.Controls.Add(MyForm)
                        ' The cell rectangle is in grid coordinates, so DGV.Left and DGV.Top are
                        ' added to place the pop-up on the form. With DGV.Height 400 and a cell at
                        ' Y 250, Y is past half the height, so the pop-up is 250 high and spans
                        ' from the grid top to the cell. With a cell at Y 100 and Bottom 120, it
                        ' is 400-120+1=281 high and starts at Y 119 plus DGV.Top, one pixel over
                        ' the cell's lower edge.
                        Dim MyRec As Rectangle = (DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False))
                        If MyRec.Y > DGV.Height / 2 Then
                            .Size = New System.Drawing.Size(DGV.Width - MyRec.Left, MyRec.Y)
                            .Location = New Point(MyRec.X + DGV.Left, 0 + DGV.Top)
                        Else
                            .Size = New System.Drawing.Size(DGV.Width - MyRec.Left, DGV.Height - MyRec.Bottom + 1)
                            .Location = New System.Drawing.Point(MyRec.X + DGV.Left, MyRec.Y + MyRec.Height - 1 + DGV.Top)
                        End If
                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        ' If the procedure returns no rows, the pop-up closes and a not-found
                        ' message is shown. With exactly one row, that row is taken at once
                        ' through DoubleClick_KeyPress, which also closes the pop-up.
                        Select Case .DGV.RowCount
                            Case 0
                                .Close()
                                Loading_Message(MSG_TYPE.Information, MSG_KEY.Information_Not_Found)
                            Case 1
                                DoubleClick_KeyPress(MyGRID)
                        End Select
                    End With

                End With
            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Errors, MSG_KEY.Errors, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The pop-up is closed and the form repainted before the add-new dialog opens. A CTRL value
    ''' without a branch here only closes the pop-up.
    ''' </summary>
    Public Sub Temp_AddNew(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyForm As Form = TryCast(Me.Controls.Item("SHOW"), Form)
        MyForm.Close()
        Me.Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_CLA
                MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_D
                MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_LOC
                MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE
                MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE_UOM
                MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_APP_AC
                MyAddNewAccount(DGV.Rows(DGV.CurrentCell.RowIndex))
        End Select
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' A row or column index of -1 means a header cell, so clicks on headers pick nothing.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    Public Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ' Focus goes back to the header box that started the lookup. Every grid-based lookup
        ' returns focus to DGV.
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Focus()
            Case Else
                DGV.Focus()
                DGV.Select()
        End Select
    End Sub
    ''' <summary>
    ''' This is the shared selection step for double-click, Enter and the single-row case. The
    ''' sender must be the pop-up's CustomDataGridView, and the picked row is its first selected
    ''' row. DGV's current cell stays on the row being edited while the pop-up is open, so writes go
    ''' to that row.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim MyForm As System.Windows.Forms.Form = TryCast(Me.Controls.Item("SHOW"), System.Windows.Forms.Form)
        Dim MyGRID As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If MyGRID.SelectedRows.Count > 0 Then
            Dim MyRow As DataGridViewRow = MyGRID.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' ARR_INDEX(OFFSET.IC_IU) is set before B_N is clicked, so that click sees the new
                    ' value.
                    ARR_INDEX(OFFSET.IC_IU) = INDEX_NUM("dorvolio_ic_iu", MyRow.Cells(0).Value, "")
                    B_N.PerformClick()
                    MyForm.Close()
                Case CTRL_KEYPRESS.T_ITE
                    ' Picking an item also sets its default Uom from the first element returned by
                    ' MyDefUomAndPrice. Only when Usage Acc. Id is still empty is the default
                    ' account loaded, and data(0)(0) expects the procedure to return at least one
                    ' row.
                    Dim MyCurrentRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    MyCurrentRow.Cells("Item Id").Value = MyRow.Cells(0).Value
                    MyCurrentRow.Cells("Item Name").Value = MyRow.Cells(1).Value
                    Dim MyDefUom As List(Of Object) = MyDefUomAndPrice(MyCurrentRow.Cells("Item Id").Value, "")
                    MyCurrentRow.Cells("Uom Id").Value = MyDefUom(0)
                    If NullOK(MyCurrentRow.Cells("Usage Acc. Id").Value) = "" Then
                        Dim MyDB As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ACC_DEF", "P1", "IC-IU", "P2", MyRow.Cells(0).Value, "P3", "NA")
                        Dim data As DataTable = MyDB.Tables(0)
                        MyCurrentRow.Cells("Usage Acc. Id").Value = data(0)(0)
                        MyCurrentRow.Cells("Usage Acc. Name").Value = data(0)(1)
                    End If

                    ' Blank cells in the first row get their Class Id from the header T_CLA and a
                    ' fixed Usage Type. Later rows copy each blank cell from the row above. For
                    ' example, row 3 with an empty Location Id takes row 2's Location Id, while
                    ' filled cells are kept.
                    If MyCurrentRow.Index = 0 Then
                        If NullOK(MyCurrentRow.Cells("Class Id").Value) = "" Then MyCurrentRow.Cells("Class Id").Value = T_CLA.Text.Trim
                        If NullOK(MyCurrentRow.Cells("Usage Type").Value) = "" Then MyCurrentRow.Cells("Usage Type").Value = "Apply to GL Account"
                    Else
                        Dim MyPrevRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        If NullOK(MyCurrentRow.Cells("Usage Type").Value) = "" Then MyCurrentRow.Cells("Usage Type").Value = MyPrevRow.Cells("Usage Type").Value
                        If NullOK(MyCurrentRow.Cells("Location Id").Value) = "" Then MyCurrentRow.Cells("Location Id").Value = MyPrevRow.Cells("Location Id").Value
                        If NullOK(MyCurrentRow.Cells("Class Id").Value) = "" Then MyCurrentRow.Cells("Class Id").Value = MyPrevRow.Cells("Class Id").Value
                    End If
                    MyForm.Close()
                Case CTRL_KEYPRESS.T_TYPE
                    Dim MyCurrentRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    MyCurrentRow.Cells("Usage Type").Value = MyRow.Cells(0).Value
                    MyForm.Close()
                Case CTRL_KEYPRESS.T_APP_ITE
                    Dim MyCurrentRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    MyCurrentRow.Cells("Apply to Item Id").Value = MyRow.Cells(0).Value
                    MyCurrentRow.Cells("Apply to Item Name").Value = MyRow.Cells(1).Value
                    ' BatchLoc's result is read as batch number at index 0 and location at index
                    ' 1, and both overwrite the row's current values.
                    Dim MyBatchLoc() As String = BatchLoc(MyCurrentRow.Cells("Apply to Item Id").Value)
                    MyCurrentRow.Cells("Apply to Batch No").Value = MyBatchLoc(0)
                    MyCurrentRow.Cells("Apply to Location Id").Value = MyBatchLoc(1)

                    ' The account is carried from the previous row only into blank cells. The
                    ' first row has no source, so its account is left as it was.
                    If MyCurrentRow.Index > 0 Then
                        Dim MyPrevRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        If NullOK(MyCurrentRow.Cells("Apply to AC Id").Value) = "" Then MyCurrentRow.Cells("Apply to AC Id").Value = MyPrevRow.Cells("Apply to AC Id").Value
                        If NullOK(MyCurrentRow.Cells("Apply to AC Name").Value) = "" Then MyCurrentRow.Cells("Apply to AC Name").Value = MyPrevRow.Cells("Apply to AC Name").Value
                    End If
                    MyForm.Close()
                Case CTRL_KEYPRESS.T_APP_AC
                    Dim MyCurrentRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    MyCurrentRow.Cells("Usage Acc. Id").Value = MyRow.Cells(0).Value
                    MyCurrentRow.Cells("Usage Acc. Name").Value = MyRow.Cells(1).Value
                    MyForm.Close()
                Case CTRL_KEYPRESS.T_ACC
                    Dim MyCurrentRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    MyCurrentRow.Cells("Apply to AC Id").Value = MyRow.Cells(0).Value
                    MyCurrentRow.Cells("Apply to AC Name").Value = MyRow.Cells(1).Value
                    MyForm.Close()
                Case CTRL_KEYPRESS.T_APP_BAT
                    Dim MyCurrentRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    MyCurrentRow.Cells("Apply to Batch No").Value = MyRow.Cells(0).Value
                    MyCurrentRow.Cells("Apply to Location Id").Value = MyRow.Cells(1).Value
                    MyForm.Close()
                Case CTRL_KEYPRESS.T_LOC
                    Dim MyCurrentRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    MyCurrentRow.Cells("Location Id").Value = MyRow.Cells(0).Value
                    MyForm.Close()
                Case CTRL_KEYPRESS.T_CLA
                    ' The class lookup writes to the header text boxes, not to the grid.
                    T_CLA.Text = MyRow.Cells(0).Value
                    T_CLA_NAME.Text = MyRow.Cells(1).Value
                    MyForm.Close()
                Case CTRL_KEYPRESS.T_CLA_D
                    Dim MyCurrentRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    MyCurrentRow.Cells("Class Id").Value = MyRow.Cells(0).Value
                    MyForm.Close()
                Case CTRL_KEYPRESS.T_ITE_UOM
                    Dim MyCurrentRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    MyCurrentRow.Cells("Uom Id").Value = MyRow.Cells(0).Value
                    MyForm.Close()
                Case CTRL_KEYPRESS.T_LOT_NUM
                    Dim MyCurrentRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ' The pop-up's first column fills Lot and its second fills Lot Number.
                    MyCurrentRow.Cells("Lot").Value = MyRow.Cells(0).Value
                    MyCurrentRow.Cells("Lot Number").Value = MyRow.Cells(1).Value
                    MyForm.Close()
            End Select

        End If
    End Sub
    ''' <summary>
    ''' F5 always triggers BTN_GRID. Enter reacts only when C_TYPE reads Internal Usage and the
    ''' current cell is in column index 7; it then jumps to the first cell of the last row.
    ''' </summary>
    Public Sub DGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                BTN_GRID.PerformClick()
            Case Keys.Enter
                Select Case C_TYPE.Text.Trim
                    Case "Internal Usage"
                        Dim print_columns() As Integer = {7}
                        If print_columns.Contains(DGV.CurrentCell.ColumnIndex) Then
                            If DGV.RowCount > 0 Then
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                            End If
                        End If
                End Select
        End Select
    End Sub
End Class
