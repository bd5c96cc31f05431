' Handles the keys and clicks of the detail grid DGV on AP_IN and the lookup form SHOW that F12
' opens over it. OnKeyDownCell reads the Tag of the editing box TXT_GRID, sets the shared field
' CTRL, and hosts SHOW as a child control under the current cell. Temp_AddNew, Temp_Form_Closing
' and DoubleClick_KeyPress later read CTRL to decide where a picked row goes and which field gets
' focus back. They find the open popup again through Me.Controls("SHOW"). The grid's CellEndEdit
' and key handlers recalculate a row and the tax when cells in columns listed for the current
' C_TYPE change, and resolve lot names to lot ids.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AP_IN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Editing box whose Tag is matched against column names such as "Item Id" in OnKeyDownCell;
    ''' its trimmed Text is the search key sent to the lookup procedure.
    ''' </summary>
    Private WithEvents TXT_GRID As System.Windows.Forms.TextBox

#Region "BUTTON GRID"

    ''' <summary>
    ''' Key handler for a grid cell's editor. F5 clicks BTN_GRID. F12 builds, places and shows the
    ''' lookup popup for the column being edited. Any other key is ignored.
    ''' </summary>
    Sub OnKeyDownCell(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick() : Exit Sub
            End If

            If e.KeyCode = Keys.F12 Then

                Dim SHOW As New SHOW
                ' TopLevel must be False so SHOW can be added to Me.Controls and drawn inside this
                ' form.
                SHOW.TopLevel = False

                SHOW.Pro_TextBox = TXT_GRID
                SHOW.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right

                ' If SHOW has no "dgv" control of this type, DGV_SHOW is Nothing, the AddHandler
                ' below throws, and the Catch reports it.
                Dim DGV_SHOW As CustomClass.CustomDataGridView = TryCast(SHOW.Controls("dgv"), CustomClass.CustomDataGridView)
                ' Handlers are wired before the column check, so a popup dropped by Exit Sub is
                ' simply never added or shown.
                AddHandler SHOW.FormClosing, AddressOf Temp_Form_Closing
                AddHandler DGV_SHOW.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler DGV_SHOW.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler SHOW.B_ADD.Click, AddressOf Temp_AddNew

                ' Each lookup case sets CTRL, which the later handlers read, along with the
                ' procedure name and two parameters: the search text and a second value.
                Select Case TXT_GRID.Tag

                    Case "Item Id"
                        CTRL = CTRL_KEYPRESS.T_ITE
                        SHOW.Pro_AddNew = True
                        SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        SHOW.Pro_Param.Add(TXT_GRID.Text.Trim)   'PARA 1 = S_KEY
                        SHOW.Pro_Param.Add("TRUE")              'PARA 2 = CONDITION

                    Case "Location Id"
                        CTRL = CTRL_KEYPRESS.T_LOC
                        SHOW.Pro_AddNew = True
                        SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        SHOW.Pro_Param.Add(TXT_GRID.Text.Trim)   'PARA 1 = S_KEY
                        SHOW.Pro_Param.Add("TRUE")              'PARA 2 = CONDITION

                    Case "Class Id"
                        CTRL = CTRL_KEYPRESS.T_CLA_DET
                        SHOW.Pro_AddNew = True
                        SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        SHOW.Pro_Param.Add(TXT_GRID.Text.Trim)   'PARA 1 = S_KEY
                        SHOW.Pro_Param.Add("TRUE")              'PARA 2 = CONDITION

                    Case "Uom Id"
                        CTRL = CTRL_KEYPRESS.T_ITE_UOM
                        ' The UOM lookup takes its second parameter from the first cell of the
                        ' current grid row, not a fixed "TRUE".
                        Dim ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                        SHOW.Pro_AddNew = True
                        SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        SHOW.Pro_Param.Add(TXT_GRID.Text.Trim) 'PARA 1 = S_KEY
                        SHOW.Pro_Param.Add(NullOK(ROW.Cells(0).Value)) 'PARA 2 = ITE_ID

                    Case "Account Id"
                        CTRL = CTRL_KEYPRESS.T_ACC_DET
                        SHOW.Pro_AddNew = True
                        SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        SHOW.Pro_Param.Add(TXT_GRID.Text.Trim)   'PARA 1 = S_KEY
                        SHOW.Pro_Param.Add("TRUE")              'PARA 2 = CONDITION

                    ' Unlike the other lookup cases, this one leaves Pro_AddNew as SHOW sets it.
                    Case "AC Id"
                        CTRL = CTRL_KEYPRESS.T_AC
                        SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SYS_ADD_COST"
                        SHOW.Pro_Param.Add(TXT_GRID.Text.Trim)   'PARA 1 = S_KEY
                        SHOW.Pro_Param.Add("TRUE")              'PARA 2 = CONDITION

                    ' Free-text columns have no lookup, so F12 does nothing here.
                    Case "Item Name", "Description", "Batch No", "Type Name"
                        Exit Sub

                    Case Else

                        ' Any other column makes F12 jump to the first cell of the last row; with
                        ' 5 rows that is row 4, column 0.
                        If DGV.RowCount > 0 Then
                            DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                            Exit Sub
                        End If

                End Select

                Me.Controls.Add(SHOW)
                ' R is the current cell's rectangle in DGV coordinates; adding DGV.Left and
                ' DGV.Top converts it to form coordinates.
                Dim R As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)

                ' A cell in the lower half gets the popup above it, from the grid top down to the
                ' cell. Example: with a grid 400 high at Top 50 and R.Y = 300, the popup is 300
                ' high at y = 50. With R.Y = 100 and a height of 22, it goes below the cell: 400 -
                ' 122 + 1 = 279 high at y = 100 + 22 - 1 + 50 = 171.
                If (R.Y > DGV.Height / 2) Then
                    SHOW.Size = New System.Drawing.Size(DGV.Width - R.Left, R.Y)
                    SHOW.Location = New System.Drawing.Point(R.X + DGV.Left, (0 + DGV.Top))
                Else
                    SHOW.Size = New System.Drawing.Size(DGV.Width - R.Left, DGV.Height - R.Bottom + 1)
                    SHOW.Location = New System.Drawing.Point(R.X + DGV.Left, R.Y + R.Height - 1 + DGV.Top)
                End If

                ' BringToFront keeps the popup drawn over DGV, which sits earlier in Me.Controls.
                SHOW.BringToFront()
                SHOW.Show()
                SHOW.DGV.Focus()

                ' Row count is read after Show. No rows closes the popup with an info message.
                ' Exactly one row is picked at once through the same path as a double click.
                Select Case SHOW.DGV.RowCount

                    Case 0
                        SHOW.Close()
                        Loading_Message(MSG_TYPE.Inf, MSG_KEY.DataGridViewNotFound)
                    Case 1
                        DoubleClick_KeyPress(DGV_SHOW)
                End Select

            End If

        Catch ex As Exception
            ' Any failure while building or placing the popup is shown as a system error, not
            ' raised.
            Loading_Message(MSG_TYPE.Err, MSG_KEY.System_Error, ex.Message)
        End Try
    End Sub

#Region "Temp Form Action"

    ''' <summary>
    ''' Add-new button of the popup. It closes the popup first, then opens the add dialog for the
    ''' field recorded in CTRL. Detail-grid cases pass the current DGV row. Values of CTRL without a
    ''' case, such as T_AC, do nothing after closing.
    ''' </summary>
    Sub Temp_AddNew(sender As System.Object, e As System.EventArgs)
        Dim TEMP As Form = Me.Controls("SHOW")
        TEMP.Close() : Me.Refresh()

        Select Case CTRL
            Case CTRL_KEYPRESS.T_VEN
                MyAddNewVendor()
            Case CTRL_KEYPRESS.T_CLA
                MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_DET
                MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_LOC
                MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE
                MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE_UOM
                MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ACC_DET
                MyAddNewAccount(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_TERM
                MyAddNewTerm()
        End Select

    End Sub
    ''' <summary>
    ''' Header clicks come with index -1 and are ignored.
    ''' </summary>
    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then DoubleClick_KeyPress(sender)
    End Sub
    ''' <summary>
    ''' Enter in the popup grid picks the selected row, like a double click.
    ''' </summary>
    Sub Temp_GridView_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Runs whenever the popup closes, including after a pick or an add-new. It returns focus to
    ''' the header field that opened the lookup; all grid lookups fall to Else and refocus DGV.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Select Case CTRL

            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_VEN
                T_VEN.Focus()

            Case CTRL_KEYPRESS.T_TERM
                T_TERM.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Focus()

            Case CTRL_KEYPRESS.T_CAR
                T_CAR.Focus()

            Case Else
                DGV.Focus() : DGV.Select()

        End Select
    End Sub

#End Region

    ''' <summary>
    ''' Copies the popup's first selected row into the target chosen by CTRL, then closes the popup,
    ''' which triggers Temp_Form_Closing. With no selected row, nothing happens and the popup stays
    ''' open.
    ''' </summary>
    Sub DoubleClick_KeyPress(sender As Object)
        Dim TEMP As Form = Me.Controls("SHOW")
        Dim DGV_TEMP As CustomClass.CustomDataGridView = sender
        If DGV_TEMP.SelectedRows.Count > 0 Then
            Dim ROW As DataGridViewRow = DGV_TEMP.SelectedRows(0)

            Select Case CTRL

                Case CTRL_KEYPRESS.T_ID
                    ' Slot 7 of ARR_INDEX is set from INDEX_NUM for the picked id before B_N is
                    ' clicked.
                    ARR_INDEX(7) = INDEX_NUM("dorvolio_ap_in", ROW.Cells(0).Value, "")
                    B_N.PerformClick() : TEMP.Close()

                Case CTRL_KEYPRESS.T_VEN
                    ' The vendor pick also fills term and currency by column name. The due date is
                    ' recomputed from that term and D_DATE, and Calculate_Master runs after
                    ' MyCurrency(2).
                    T_VEN.Text = ROW.Cells(0).Value : T_VEN_NAME.Text = ROW.Cells(1).Value
                    T_TERM.Text = ROW.Cells("Payment Term").Value
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    T_CUR.Text = ROW.Cells("Currency").Value : MyCurrency(2)
                    Calculate_Master()
                    TEMP.Close()

                Case CTRL_KEYPRESS.T_TERM
                    T_TERM.Text = ROW.Cells(0).Value
                    ' The due date is recomputed whenever the term changes, so it always follows
                    ' T_TERM and D_DATE.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    TEMP.Close()

                Case CTRL_KEYPRESS.T_CLA
                    T_CLA.Text = ROW.Cells(0).Value : T_CLA_NAME.Text = ROW.Cells(1).Value
                    TEMP.Close()

                Case CTRL_KEYPRESS.T_ITE

                    ' The target is the current DGV row, not the popup row.
                    Dim ROW_DGV As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW_DGV.Cells("Item Id").Value = ROW.Cells(0).Value
                    ROW_DGV.Cells("Item Name").Value = ROW.Cells(1).Value

                    If C_TYPE.Text.Trim = "Purchase Inventory" Then
                        With ROW_DGV
                            ' Item 0 of the result is a DataRow with DEF_* columns and item 1 is
                            ' the price. An empty UOM is passed here, whereas the UOM lookup
                            ' passes the picked one.
                            Dim DEF_UOM_AND_PRICE As List(Of Object) = MyDefUomAndPrice(.Cells("Item Id").Value, "")
                            Dim R As DataRow = DEF_UOM_AND_PRICE(0)
                            .Cells("Description").Value = R.Item("DEF_DESC")
                            .Cells("Uom Id").Value = R.Item("DEF_UOM")
                            .Cells("VAT").Value = R.Item("DEF_VAT")
                            .Cells("WHT").Value = R.Item("DEF_WHT")
                            .Cells(7).Value = DEF_UOM_AND_PRICE(1)
                            ' Column 7 gets the price, then Calculate_Detail runs for column 7 as
                            ' if the user had edited it.
                            Calculate_Detail(7, ROW_DGV.Index)
                        End With
                    End If

                    '---------PERTAMA---------------
                    If ROW_DGV.Index = 0 Then
                        ' Row 0 takes its class from the header T_CLA. Later rows copy it from the
                        ' row above, so row 3 copies row 2.
                        ROW_DGV.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        '---------KEDUA DST------------
                        Dim PREV_ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        ROW_DGV.Cells("Class Id").Value = PREV_ROW.Cells("Class Id").Value
                        ' Additional Costing copies the AC fields from the previous row, while
                        ' other types copy the location.
                        If C_TYPE.Text.Trim = "Additional Costing" Then
                            ROW_DGV.Cells("AC Id").Value = PREV_ROW.Cells("AC Id").Value
                            ROW_DGV.Cells("AC Name").Value = PREV_ROW.Cells("AC Name").Value
                        Else
                            ROW_DGV.Cells("Location Id").Value = PREV_ROW.Cells("Location Id").Value
                        End If
                    End If

                    If C_TYPE.Text.Trim = "Additional Costing" Then
                        ' For Additional Costing, BatchLoc gives a batch in element 0 and a
                        ' location in element 1. That location overrides any value copied from the
                        ' previous row.
                        Dim ROW_DETAIL() As String = BatchLoc(ROW.Cells(0).Value)
                        ROW_DGV.Cells("Batch No").Value = ROW_DETAIL(0)
                        ROW_DGV.Cells("Location Id").Value = ROW_DETAIL(1)
                    End If

                    TEMP.Close()

                Case CTRL_KEYPRESS.T_ACC_DET

                    Dim ROW_DGV As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW_DGV.Cells("Account Id").Value = ROW.Cells(0).Value
                    ROW_DGV.Cells("Account Name").Value = ROW.Cells(1).Value

                    ' Same class rule as the item case: the header class for row 0, otherwise the
                    ' previous row's class.
                    If ROW_DGV.Index = 0 Then
                        ROW_DGV.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        Dim PREV_ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        ROW_DGV.Cells("Class Id").Value = PREV_ROW.Cells("Class Id").Value
                    End If
                    TEMP.Close()

                Case CTRL_KEYPRESS.T_LOC

                    Dim ROW_DGV As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW_DGV.Cells("Location Id").Value = ROW.Cells(0).Value
                    TEMP.Close()

                Case CTRL_KEYPRESS.T_CLA_DET

                    Dim ROW_DGV As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW_DGV.Cells("Class Id").Value = ROW.Cells(0).Value
                    TEMP.Close()

                Case CTRL_KEYPRESS.T_ITE_UOM

                    Dim ROW_DGV As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW_DGV.Cells("Uom Id").Value = ROW.Cells(0).Value

                    If C_TYPE.Text.Trim = "Purchase Inventory" Then
                        ' The price is fetched again for the item with the newly picked UOM;
                        ' column 7 and then the tax are recalculated.
                        Dim DEF_UOM_AND_PRICE As List(Of Object) = MyDefUomAndPrice(ROW_DGV.Cells("Item Id").Value, ROW_DGV.Cells("Uom Id").Value)
                        ROW_DGV.Cells(7).Value = DEF_UOM_AND_PRICE(1)
                        Calculate_Detail(7, ROW_DGV.Index)
                        Calculate_Tax()
                    End If

                    TEMP.Close()


                Case CTRL_KEYPRESS.T_AC
                    Dim ROW_DGV As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW_DGV.Cells("AC Id").Value = ROW.Cells(0).Value
                    ROW_DGV.Cells("AC Name").Value = ROW.Cells(1).Value

                    TEMP.Close()

                Case CTRL_KEYPRESS.T_CAR
                    T_CAR.Text = NullOK(ROW.Cells(0).Value) : TEMP.Close()

            End Select

        End If
    End Sub
    ''' <summary>
    ''' Grid-level keys. F5 behaves as in OnKeyDownCell, and Delete recalculates the row for the
    ''' current cell's column.
    ''' </summary>
    Sub DGV_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode

            Case Keys.F5
                BTN_GRID.PerformClick()

            Case Keys.Enter
                Select Case C_TYPE.Text.Trim
                    Case "Purchase Inventory"
                        ' Enter in Purchase Inventory on columns 6 to 13 jumps to the first cell
                        ' of the last row; with 4 rows, Enter on column 9 moves to row 3, column
                        ' 0. Other types do nothing on Enter.
                        Dim MOVE As Integer() = {6, 7, 8, 9, 10, 11, 12, 13}
                        If MOVE.Contains(DGV.CurrentCell.ColumnIndex) Then
                            If DGV.RowCount > 0 Then DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                        End If
                    Case "Additional Costing"
                    Case "Apply to GL Account"
                End Select

            Case Keys.Delete
                Calculate_Detail(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex)

        End Select
    End Sub

    ''' <summary>
    ''' After a cell edit, a row recalculation and then a tax recalculation run only if the column
    ''' is in the set for the current C_TYPE. The three types use different column sets.
    ''' </summary>
    Sub DGV_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        Dim CALC As Boolean
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            Select Case C_TYPE.Text.Trim
                Case "Purchase Inventory"
                    Dim MOVE As Integer() = {6, 7, 8, 9, 10, 13, 14}
                    If MOVE.Contains(e.ColumnIndex) Then CALC = True

                    ' A typed lot name is matched on var_name. When found, the Lot cell gets its
                    ' id and the typed cell gets the stored name. When not found, a new lot row is
                    ' inserted first. A blank name clears Lot.
                    If DGV.Columns(e.ColumnIndex).Name = "Lot Number" Then
                        Dim CELL_LOT As String = NullOK(DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                        If Not CELL_LOT = "" Then
                            Dim DT_LOT As DataTable = GetTable("dorvolio_sys_lot T1", "T1.int_lotid, T1.var_name", Nothing, {"T1.var_name", "=", CELL_LOT}, Nothing, Nothing)
                            If DT_LOT.Rows.Count > 0 Then
                                DGV.Rows(e.RowIndex).Cells("Lot").Value = DT_LOT(0)(0)
                                DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = DT_LOT(0)(1)
                            Else
                                ' The new id is the highest existing id plus one, so 17 gives 18.
                                ' COALESCE makes the first id 1 when the table is empty.
                                Dim LOT_ID As Integer = GetTable("dorvolio_sys_lot T1", "COALESCE(MAX(T1.int_lotid), 0) + 1", Nothing, Nothing, Nothing, Nothing)(0)(0)
                                InsertTable("dorvolio_sys_lot", {"int_lotid", LOT_ID, "var_name", CELL_LOT})
                                DGV.Rows(e.RowIndex).Cells("Lot").Value = LOT_ID
                            End If
                        Else
                            DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing
                        End If
                    End If

                Case "Additional Costing"
                    Dim MOVE As Integer() = {8, 9, 10, 11, 12, 13}
                    If MOVE.Contains(e.ColumnIndex) Then CALC = True
                Case "Apply to GL Account"
                    Dim MOVE As Integer() = {4, 5, 6, 8, 9}
                    If MOVE.Contains(e.ColumnIndex) Then CALC = True
            End Select

            ' Detail runs before tax because the tax step uses the recalculated row values.
            If CALC Then
                Calculate_Detail(e.ColumnIndex, e.RowIndex)
                Calculate_Tax()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles both click and double click on cell content. In the listed columns the edit is
    ''' committed at once. When a cell is in edit mode, that raises CellEndEdit, and every listed
    ''' column is in that type's recalculation set.
    ''' </summary>
    Sub DGV_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        Select Case C_TYPE.Text.Trim
            Case "Purchase Inventory"
                Dim MOVE As Integer() = {13, 14}
                If MOVE.Contains(e.ColumnIndex) Then DGV.EndEdit()
            Case "Additional Costing"
                Dim MOVE As Integer() = {12, 13}
                If MOVE.Contains(e.ColumnIndex) Then DGV.EndEdit()
            Case "Apply to GL Account"
                Dim MOVE As Integer() = {8, 9}
                If MOVE.Contains(e.ColumnIndex) Then DGV.EndEdit()
        End Select
    End Sub

#End Region

End Class
