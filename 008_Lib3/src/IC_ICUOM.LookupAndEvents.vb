' Runs the keyboard-driven lookups for the conversion grid DGV. Pressing F12 in the cell editor
' TXT_GRID opens an embedded CustomClass.SHOW popup, filled by a stored procedure chosen from the
' editor's Tag. Picking a popup row writes values back into the current DGV row or the header text
' boxes. The CTRL field records which field the open lookup serves: OnKeyDownCell sets it before
' the popup appears, and DoubleClick_KeyPress, Temp_AddNew and Temp_Form_Closing read it later.
' Those handlers find the popup again through the key "SHOW" in Me.Controls. The remaining
' handlers clear dependent cells, commit edits early and refresh the quantity-on-hand labels.
Imports CustomClass

Partial Public Class IC_ICUOM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' F5 clicks BTN_GRID, and F12 builds the lookup popup; any other key does nothing.
    ''' </summary>
    Public Sub OnKeyDownCell(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Select Case e.KeyCode
                Case Keys.F5 : BTN_GRID.PerformClick()
                Case Keys.F12
                    Dim F As New CustomClass.SHOW()
                    ' TopLevel is turned off so the popup can be added to this form's Controls and
                    ' positioned over the grid, not shown as a separate window.
                    F.TopLevel = False
                    F.Pro_TextBox = TXT_GRID
                    F.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right Or AnchorStyles.Left Or AnchorStyles.Top
                    Dim DGVD As CustomClass.CustomDataGridView = TryCast(F.Controls("dgv"), CustomClass.CustomDataGridView)
                    ' Handlers are attached before the Tag is examined, so in the cases that exit
                    ' early the popup is built and wired but never added or shown.
                    AddHandler F.FormClosing, AddressOf Temp_Form_Closing
                    AddHandler DGVD.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler DGVD.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler F.B_ADD.Click, AddressOf Temp_AddNew

                    ' Each case sets CTRL, the procedure name and its parameters: the trimmed
                    ' typed text comes first, then a filter value. Pro_AddNew is set in the cases
                    ' whose B_ADD click Temp_AddNew handles.
                    Select Case TXT_GRID.Tag
                        'Item 
                        Case "From Item Id"
                            Me.CTRL = CTRL_KEYPRESS.T_ITE : F.Pro_AddNew = True
                            F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                            F.Pro_Param.Add(TXT_GRID.Text.Trim) : F.Pro_Param.Add("TRUE")

                        Case "To Item Id"
                            Me.CTRL = CTRL_KEYPRESS.T_TO_ITE : F.Pro_AddNew = True
                            F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                            F.Pro_Param.Add(TXT_GRID.Text.Trim) : F.Pro_Param.Add("TRUE")

                        Case "From Location Id"
                            Me.CTRL = CTRL_KEYPRESS.T_LOC : F.Pro_AddNew = True
                            F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                            F.Pro_Param.Add(TXT_GRID.Text.Trim) : F.Pro_Param.Add("TRUE")
                        Case "To Location Id"
                            Me.CTRL = CTRL_KEYPRESS.T_TO_LOC : F.Pro_AddNew = True
                            F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                            F.Pro_Param.Add(TXT_GRID.Text.Trim) : F.Pro_Param.Add("TRUE")

                        Case "Class Id" : Me.CTRL = CTRL_KEYPRESS.T_CLA_D : F.Pro_AddNew = True
                            F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                            F.Pro_Param.Add(TXT_GRID.Text.Trim) : F.Pro_Param.Add("TRUE")

                        Case "From Uom Id"
                            ' The item filter for the from-side UOM is read from cell 0 by
                            ' position, while the to-side case below reads the "To Item Id" cell
                            ' by name.
                            Me.CTRL = CTRL_KEYPRESS.T_ITE_UOM : Dim R As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex) : F.Pro_AddNew = True
                            F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            F.Pro_Param.Add(TXT_GRID.Text.Trim) : F.Pro_Param.Add(NullOK(R.Cells(0).Value))
                        Case "To Uom Id"
                            Me.CTRL = CTRL_KEYPRESS.T_TO_ITE_UOM : Dim R As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex) : F.Pro_AddNew = True
                            F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            F.Pro_Param.Add(TXT_GRID.Text.Trim) : F.Pro_Param.Add(NullOK(R.Cells("To Item Id").Value))

                        ' The lot lookup leaves Pro_AddNew unset and filters by the row's
                        ' from-location and from-item.
                        Case "Lot Number"
                            Me.CTRL = CTRL_KEYPRESS.T_LOT_NUM
                            Dim R As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                            F.Pro_Param.Add(TXT_GRID.Text.Trim) : F.Pro_Param.Add(NullOK(R.Cells("From Location Id").Value)) : F.Pro_Param.Add(NullOK(R.Cells("From Item Id").Value))

                        ' No lookup is opened for the name and description columns.
                        Case "Item Name", "Description" : Exit Sub
                        Case Else
                            ' For any other tag, the current cell jumps to the first cell of the
                            ' last row and no popup opens.
                            If DGV.RowCount > 0 Then DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0) : Exit Sub
                    End Select

                    Me.Controls.Add(F)
                    ' The popup goes on whichever side of the current cell has more room. For
                    ' example, with a grid height of 400 and rec.Y of 300, 300 is more than 200,
                    ' so the popup is 300 high and starts at the grid top. With rec.Y of 50 and a
                    ' cell height of 20, the popup is 400-70+1=331 high and starts at Y 69 inside
                    ' the grid.
                    Dim rec As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                    If rec.Y > DGV.Height / 2 Then
                        F.Size = New Size(DGV.Width - rec.Left, rec.Y)
                        F.Location = New Point(rec.X + DGV.Left, 0 + DGV.Top)
                    Else
                        F.Size = New Size(DGV.Width - rec.Left, DGV.Height - rec.Bottom + 1)
                        F.Location = New Point(rec.X + DGV.Left, rec.Y + rec.Height - 1 + DGV.Top)
                    End If
                    F.BringToFront()
                    F.Show() : F.DGV.Focus()
                    ' With no rows the popup closes and a no-data warning shows. With exactly one
                    ' row, that row is picked at once, if the popup grid has it selected.
                    Select Case F.DGV.RowCount
                        Case 0 : F.Close() : Loading_Message(MSG_TYPE.Warning, MSG_KEY.Nodata, New String() {})
                        Case 1 : DoubleClick_KeyPress(DGVD)
                    End Select
                    ' Only the local reference is dropped; the popup stays in Me.Controls until it
                    ' is closed.
                    F = Nothing
            End Select
        Catch ex As Exception : Loading_Message(MSG_TYPE.Err, MSG_KEY.Err, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Closes the popup before opening the add form that matches CTRL. The grid cases pass the
    ''' current DGV row. T_CLA passes Nothing because it serves the header box, not a grid row. T_ID
    ''' and T_LOT_NUM have no case, so for them the popup only closes.
    ''' </summary>
    Public Sub Temp_AddNew(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim F As Form = TryCast(Me.Controls("SHOW"), System.Windows.Forms.Form) : F.Close() : Me.Refresh()
        Select Case Me.CTRL
            Case CTRL_KEYPRESS.T_CLA : MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_D : MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))

            Case CTRL_KEYPRESS.T_LOC : MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_TO_LOC : MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))

            Case CTRL_KEYPRESS.T_ITE : MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_TO_ITE : MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))

            Case CTRL_KEYPRESS.T_ITE_UOM : MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_TO_ITE_UOM : MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))
        End Select
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' A RowIndex or ColumnIndex of -1 means a header was clicked; those clicks are ignored.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then Call DoubleClick_KeyPress(sender)
    End Sub
    ''' <summary>
    ''' Enter in the popup grid picks the selected row, just as a double-click does.
    ''' </summary>
    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter : Call DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Runs on every popup close, including after a pick, and returns focus to the control the
    ''' lookup served.
    ''' </summary>
    Public Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID : T_ID.Focus()
            Case CTRL_KEYPRESS.T_CLA : T_CLA.Focus()

            Case Else : DGV.Focus() : DGV.Select()
        End Select
    End Sub
    ''' <summary>
    ''' Takes the first selected row of the popup grid and writes its cells into the target chosen
    ''' by CTRL; with no selection, nothing happens and the popup stays open.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim F As Form = TryCast(Me.Controls("SHOW"), System.Windows.Forms.Form) : Dim DGVD As CustomClass.CustomDataGridView = TryCast(sender, CustomClass.CustomDataGridView)
        If DGVD.SelectedRows.Count > 0 Then
            Dim R As DataGridViewRow = DGVD.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' Stores the INDEX_NUM result for the picked id in slot 25 of ARR_INDEX, then
                    ' clicks B_N before closing.
                    ARR_INDEX(25) = INDEX_NUM("dorvolio_ic_icuom", R.Cells(0).Value, "") : Me.B_N.PerformClick() : F.Close()

                Case CTRL_KEYPRESS.T_ITE
                    Dim R1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    R1.Cells("From Item Id").Value = R.Cells(0).Value : R1.Cells("From Item Name").Value = R.Cells(1).Value
                    ' The first value that MyDefUomAndPrice returns becomes the from-side UOM
                    ' whenever the item changes.
                    Dim Arr As List(Of Object) = MyDefUomAndPrice(R1.Cells("From Item Id").Value, "") : R1.Cells("From Uom Id").Value = Arr(0)

                    ' The first row takes its defaults from T_CLA and "Big To Small". Later rows
                    ' copy conversion type, from-location and class from the row above. Only empty
                    ' cells are filled, so values already typed are kept.
                    If R1.Index = 0 Then    'Nếu Row Index đầu tiên của Gridview
                        If NullOK(R1.Cells("Class Id").Value) = "" Then R1.Cells("Class Id").Value = T_CLA.Text.Trim
                        If NullOK(R1.Cells("Conversion Type").Value) = "" Then R1.Cells("Conversion Type").Value = "Big To Small"
                    Else
                        Dim R2 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        If NullOK(R1.Cells("Conversion Type").Value) = "" Then R1.Cells("Conversion Type").Value = R2.Cells("Conversion Type").Value
                        If NullOK(R1.Cells("From Location Id").Value) = "" Then R1.Cells("From Location Id").Value = R2.Cells("From Location Id").Value
                        If NullOK(R1.Cells("Class Id").Value) = "" Then R1.Cells("Class Id").Value = R2.Cells("Class Id").Value
                    End If
                    If ToDouble(R1.Cells("Conversion Factor").Value, P_DEC_QTY_FUN) = 0 Then R1.Cells("Conversion Factor").Value = 1
                    F.Close()

                Case CTRL_KEYPRESS.T_CON_TYPE
                    Dim R1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    R1.Cells("Conversion Type").Value = R.Cells(0).Value : F.Close()

                Case CTRL_KEYPRESS.T_TO_ITE
                    Dim R1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    R1.Cells("To Item Id").Value = R.Cells(0).Value : R1.Cells("To Item Name").Value = R.Cells(1).Value
                    Dim Arr As List(Of Object) = MyDefUomAndPrice(R1.Cells("To Item Id").Value, "") : R1.Cells("To Uom Id").Value = Arr(0)

                    ' On the first row, an empty to-location copies the same row's from-location.
                    ' Later rows copy the to-location from the row above.
                    If R1.Index = 0 Then    'Nếu Row Index đầu tiên của Gridview
                        If NullOK(R1.Cells("To Location Id").Value) = "" Then R1.Cells("To Location Id").Value = R1.Cells("From Location Id").Value
                    Else
                        Dim R2 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        If NullOK(R1.Cells("To Location Id").Value) = "" Then R1.Cells("To Location Id").Value = R2.Cells("To Location Id").Value
                    End If
                    F.Close()

                Case CTRL_KEYPRESS.T_LOC
                    Dim R1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    R1.Cells("From Location Id").Value = R.Cells(0).Value : F.Close()

                Case CTRL_KEYPRESS.T_TO_LOC
                    Dim R1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    R1.Cells("To Location Id").Value = R.Cells(0).Value : F.Close()

                Case CTRL_KEYPRESS.T_CLA
                    ' The class lookup for the header fills T_CLA and T_CLA_NAME, not a grid row.
                    T_CLA.Text = R.Cells(0).Value : T_CLA_NAME.Text = R.Cells(1).Value : F.Close()

                Case CTRL_KEYPRESS.T_CLA_D
                    Dim R1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    R1.Cells("Class Id").Value = R.Cells(0).Value : F.Close()

                Case CTRL_KEYPRESS.T_ITE_UOM
                    Dim R1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    R1.Cells("From Uom Id").Value = R.Cells(0).Value : F.Close()

                Case CTRL_KEYPRESS.T_TO_ITE_UOM
                    Dim R1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    R1.Cells("To Uom Id").Value = R.Cells(0).Value : F.Close()

                Case CTRL_KEYPRESS.T_LOT_NUM
                    Dim R1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ' The picked row's first cell goes to "Lot" and its second cell to "Lot
                    ' Number".
                    R1.Cells("Lot").Value = R.Cells(0).Value
                    R1.Cells("Lot Number").Value = R.Cells(1).Value : F.Close()
            End Select
        End If
    End Sub

    Public Sub DGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5 : Me.BTN_GRID.PerformClick()
            Case Keys.Enter
                ' Only for the "Inventory UOM Conversion" type: Enter in column 6 or 13 moves to
                ' the first cell of the last row.
                Select Case Me.C_TYPE.Text.Trim
                    Case Is = "Inventory UOM Conversion"
                        Select Case DGV.CurrentCell.ColumnIndex
                            Case Is = 6, 13
                                If DGV.RowCount > 0 Then
                                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                End If
                        End Select
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Emptying column 0 clears column 1, and emptying column 7 clears column 8, so a cleared id
    ''' leaves no stale companion value.
    ''' </summary>
    Public Sub DGV_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            Dim R As DataGridViewRow = DGV.Rows(e.RowIndex)
            Select Case e.ColumnIndex
                Case 0
                    If NullOK(R.Cells(e.ColumnIndex).Value) = "" Then R.Cells(1).Value = Nothing
                Case 7
                    If NullOK(R.Cells(e.ColumnIndex).Value) = "" Then R.Cells(8).Value = Nothing
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Handles both click and double-click. For column 11 the pending edit is committed at once,
    ''' not when the cell is left.
    ''' </summary>
    Public Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        Dim CommitEdit As Boolean
        Select Case e.ColumnIndex
            Case 11 : CommitEdit = True
        End Select
        If CommitEdit = True Then DGV.EndEdit()
    End Sub
    Public Sub IC_ICUOM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub
    ''' <summary>
    ''' Cells in a to-side column show stock for the row's to-location, to-item and to-UOM. Every
    ''' other column uses the from-side values. The four labels are passed in a fixed order to
    ''' MyLoadQOH.
    ''' </summary>
    Public Sub DGV_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEnter
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            Dim R As DataGridViewRow = DGV.Rows(e.RowIndex)
            Dim IsToColumn As Boolean
            Select Case DGV.Columns(e.ColumnIndex).Name
                Case "To Location Id", "To Item Id", "To Uom Id" : IsToColumn = True
                Case "To Item Name" : IsToColumn = True
            End Select
            If IsToColumn = True Then
                Dim _loc_id As String = NullOK(R.Cells("To Location Id").Value)
                Dim _item_id As String = NullOK(R.Cells("To Item Id").Value)
                Dim _uom_id As String = NullOK(R.Cells("To Uom Id").Value)
                MyLoadQOH(_loc_id, _item_id, _uom_id, New Label() {Me.T_LOC, Me.T_LOC_ALL, Me.T_QOH, Me.T_QOH_ALL})
            Else
                Dim _loc_id As String = NullOK(R.Cells("From Location Id").Value)
                Dim _item_id As String = NullOK(R.Cells("From Item Id").Value)
                Dim _uom_id As String = NullOK(R.Cells("From Uom Id").Value)
                MyLoadQOH(_loc_id, _item_id, _uom_id, New Label() {Me.T_LOC, Me.T_LOC_ALL, Me.T_QOH, Me.T_QOH_ALL})
            End If
        End If
    End Sub

    ''' <summary>
    ''' These values record which field the open popup serves; OnKeyDownCell assigns them from the
    ''' Tag, and the T_ID, T_CLA and T_CON_TYPE values are read here without being assigned here.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID
        T_CLA
        T_CLA_D
        T_ITE
        T_ITE_UOM
        T_CON_TYPE
        T_TO_ITE
        T_TO_ITE_UOM
        T_LOC
        T_TO_LOC
        T_LOT_NUM
    End Enum

End Class
