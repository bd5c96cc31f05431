' Handles the keys and grid events of the detail grid DGV on the AP_PR form. F12 in a grid cell
' opens a SHOW lookup popup inside the form, and choosing a row in that popup writes its values
' back into the current grid row or into header fields. OnKeyDownCell builds the popup, sets CTRL
' to mark which lookup is active, and wires the popup's close, double-click, Enter and add-new
' events to the Temp_ handlers. DoubleClick_KeyPress, Temp_AddNew and Temp_Form_Closing all branch
' on that same CTRL value, so it must be set before the popup is used. The DGV handlers at the end
' recalculate lines and tax through Calculate_Detail and Calculate_Tax, using column-index sets
' that depend on the type chosen in C_TYPE.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AP_PR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The lookup reads this text box's trimmed text and its Tag, and the Tag is compared with grid
    ''' column names such as "Vendor Id"; it is also handed to the popup as Pro_TextBox.
    ''' </summary>
    Private WithEvents TXT_GRID As System.Windows.Forms.TextBox

    ''' <summary>
    ''' F5 refreshes through BTN_GRID, and F12 opens a lookup that fits the column named by
    ''' TXT_GRID.Tag; any exception in either path ends as an error message rather than propagating.
    ''' </summary>
    Sub OnKeyDownCell(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Select Case e.KeyCode
                Case Keys.F5
                    BTN_GRID.PerformClick()
                Case Keys.F12
                    Dim F As New SHOW
                    ' A form that is not top-level can be added to this form's Controls as a
                    ' child, which the Me.Controls.Add call further down relies on; adding a
                    ' top-level form as a child control is not allowed.
                    F.TopLevel = False
                    F.Pro_TextBox = TXT_GRID
                    F.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Top
                    Dim DGV1 As CustomClass.CustomDataGridView
                    With F
                        ' The popup's grid is the child control named "dgv"; the handlers are
                        ' attached here, before the lookup is chosen, so they are already in place
                        ' when the popup is shown.
                        DGV1 = TryCast(.Controls("dgv"), CustomClass.CustomDataGridView)
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler DGV1.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler DGV1.KeyDown, AddressOf Temp_GridView_KeyDown
                        AddHandler .B_ADD.Click, AddressOf Temp_AddNew

                        ' Each lookup column sets CTRL, a procedure name and two parameters: the
                        ' trimmed text typed so far, then "TRUE", except for the unit lookup.
                        ' Pro_AddNew is set only for vendor, item, location, class and unit, which
                        ' are the CTRL values Temp_AddNew has cases for.
                        Select Case TXT_GRID.Tag
                            Case "Vendor Id"
                                CTRL = CTRL_KEYPRESS.T_VEN
                                .Pro_AddNew = True
                                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                                .Pro_Param.Add(TXT_GRID.Text.Trim)
                                .Pro_Param.Add("TRUE")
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
                                ' A unit lookup also depends on the item, so the value in column 0
                                ' of the edited row is passed through NullOK as the second
                                ' parameter.
                                Dim ROW = DGV.Rows(DGV.CurrentCell.RowIndex)
                                .Pro_AddNew = True
                                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                                .Pro_Param.Add(TXT_GRID.Text.Trim)
                                .Pro_Param.Add(NullOK(ROW.Cells(0).Value))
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
                            Case Else
                                ' These four columns get no popup at all.
                                If TXT_GRID.Tag = "Item Name" OrElse TXT_GRID.Tag = "Description" OrElse TXT_GRID.Tag = "Batch No" OrElse TXT_GRID.Tag = "Type Name" Then
                                    Exit Sub
                                End If
                                ' Both colon-joined statements belong to the single-line If, so
                                ' the jump to the first cell of the last row and the early exit
                                ' happen only when the grid has rows.
                                If DGV.RowCount > 0 Then DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0) : Exit Sub
                        End Select
                    End With
                    Me.Controls.Add(F)
                    ' The popup spans from the cell's left edge to the grid's right edge and opens
                    ' on whichever side of the cell has more room.
                    Dim Rec_CELL As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                    ' Example: the grid is 400 high and the cell's Y is 250, which is more than
                    ' 200, so the popup is 250 high, starts at DGV.Top, and ends at the top of the
                    ' cell.
                    If Rec_CELL.Y > DGV.Height / 2 Then
                        F.Size = New System.Drawing.Size(DGV.Width - Rec_CELL.Left, Rec_CELL.Y)
                        F.Location = New System.Drawing.Point(Rec_CELL.X + DGV.Left, 0 + DGV.Top)
                    Else
                        ' Example: the cell's Y is 40 and its height is 22, so its bottom is 62.
                        ' The popup is then 400 - 62 + 1 = 339 high and starts at offset 61,
                        ' overlapping the cell's bottom line by one pixel.
                        F.Size = New System.Drawing.Size(DGV.Width - Rec_CELL.Left, DGV.Height - Rec_CELL.Bottom + 1)
                        F.Location = New System.Drawing.Point(Rec_CELL.X + DGV.Left, Rec_CELL.Y + Rec_CELL.Height - 1 + DGV.Top)
                    End If
                    F.BringToFront()
                    F.Show()
                    F.DGV.Focus()
                    ' With no matches the popup closes and a not-exist warning is shown. With
                    ' exactly one match it is taken at once, as if double-clicked, though
                    ' DoubleClick_KeyPress acts only if that row is selected.
                    Select Case F.DGV.RowCount
                        Case 0
                            F.Close()
                            Loading_Message(MSG_TYPE.WARN, MSG_KEY.N_EXIST)
                        Case 1 : DoubleClick_KeyPress(DGV1)
                    End Select
            End Select
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.E_M, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The popup is found again as the control named SHOW and closed first, which fires
    ''' Temp_Form_Closing, and then the add-new routine runs for the lookup recorded in CTRL.
    ''' </summary>
    Sub Temp_AddNew(ByVal sender As Object, ByVal e As EventArgs)
        Dim F As Form = TryCast(Controls("SHOW"), Form)
        F.Close()
        Refresh()
        ' For T_ACC_DET, T_AC and T_ID there is no case, so pressing add only closes the popup.
        Select Case CTRL
            Case CTRL_KEYPRESS.T_EMP
                MyAddNewEmployee()
            Case CTRL_KEYPRESS.T_CLA
                MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_DET
                MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_LOC
                MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_VEN
                MyAddNewVendor(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE
                MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE_UOM
                MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))
        End Select
    End Sub
    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' An index of -1 means a header cell was double-clicked, so nothing is picked.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            ' Enter in the popup grid picks the row exactly as a double-click does.
            Case Keys.Enter : DoubleClick_KeyPress(sender)
        End Select
    End Sub
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Focus goes back to the header text box the lookup was opened from, or to the detail grid
        ' for every grid-column lookup.
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_EMP
                T_EMP.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Focus()
            Case Else
                DGV.Focus()
                DGV.Select()
        End Select
    End Sub
    ''' <summary>
    ''' Copies the popup's selected row into the target chosen by CTRL: columns 0 and 1 are the id
    ''' and name, and the popup is closed after each write. With no selected row nothing happens and
    ''' the popup stays open.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim F As Form = TryCast(Controls("SHOW"), Form)
        Dim DGV_TEMP As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If DGV_TEMP.SelectedRows.Count > 0 Then
            Dim ROW = DGV_TEMP.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' For a document lookup, the picked id is turned into a position stored in
                    ' ARR_INDEX(5), and then B_N is clicked.
                    ARR_INDEX(5) = INDEX_NUM("dorvolio_ap_pr", ROW.Cells(0).Value, "")
                    B_N.PerformClick()
                    F.Close()
                Case CTRL_KEYPRESS.T_EMP
                    T_EMP.Text = ROW.Cells(0).Value
                    T_EMP_NAME.Text = ROW.Cells(1).Value
                    F.Close()
                Case CTRL_KEYPRESS.T_CLA
                    T_CLA.Text = ROW.Cells(0).Value
                    T_CLA_NAME.Text = ROW.Cells(1).Value
                    F.Close()
                Case CTRL_KEYPRESS.T_VEN
                    Dim ROW1 = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW1.Cells("Vendor Id").Value = ROW.Cells(0).Value
                    ROW1.Cells("Vendor Name").Value = ROW.Cells(1).Value
                    ' A vendor also sets the header currency from the popup's "Currency" column,
                    ' and then MyCurrency(2) runs.
                    T_CUR.Text = ROW.Cells("Currency").Value
                    MyCurrency(2)
                    F.Close()
                Case CTRL_KEYPRESS.T_ITE
                    Dim ROW1 = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW1.Cells("Item Id").Value = ROW.Cells(0).Value
                    ROW1.Cells("Item Name").Value = ROW.Cells(1).Value
                    ' In Purchase Inventory, the item's default description, unit, VAT and WHT
                    ' come from the DataRow in element 0, and the price from element 1 goes into
                    ' column 7. That line is then recalculated from column 7.
                    If C_TYPE.Text.Trim = "Purchase Inventory" Then
                        Dim ARRTEMP = MyDefUomAndPrice(ROW1.Cells("Item Id").Value, "")
                        Dim DR As System.Data.DataRow = TryCast(ARRTEMP(0), System.Data.DataRow)
                        ROW1.Cells("Description").Value = DR("DEF_DESC")
                        ROW1.Cells("Uom Id").Value = DR("DEF_UOM")
                        ROW1.Cells("VAT").Value = DR("DEF_VAT")
                        ROW1.Cells("WHT").Value = DR("DEF_WHT")
                        ROW1.Cells(7).Value = ARRTEMP(1)
                        Calculate_Detail(7, ROW1.Index)
                    End If
                    ' The first row takes its class from the header T_CLA. Any later row copies it
                    ' from the row above, so row 3 inherits from row 2, and so do its AC Id/Name
                    ' or Location Id, depending on the type.
                    If ROW1.Index = 0 Then
                        ROW1.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        Dim ROWBF = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        ROW1.Cells("Class Id").Value = ROWBF.Cells("Class Id").Value
                        If C_TYPE.Text.Trim = "Additional Costing" Then
                            ROW1.Cells("AC Id").Value = ROWBF.Cells("AC Id").Value
                            ROW1.Cells("AC Name").Value = ROWBF.Cells("AC Name").Value
                        Else
                            ROW1.Cells("Location Id").Value = ROWBF.Cells("Location Id").Value
                        End If
                    End If
                    ' In Additional Costing, the batch and location come from BatchLoc for the
                    ' picked item; in this type the location is not copied from the row above.
                    If C_TYPE.Text.Trim = "Additional Costing" Then
                        Dim ARR = BatchLoc(ROW.Cells(0).Value)
                        ROW1.Cells("Batch No").Value = ARR(0)
                        ROW1.Cells("Location Id").Value = ARR(1)
                    End If
                    F.Close()
                ' An account line takes its class the same way an item line does: from the header
                ' on row 0, otherwise from the previous row.
                Case CTRL_KEYPRESS.T_ACC_DET
                    Dim ROW1 = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW1.Cells("Account Id").Value = ROW.Cells(0).Value
                    ROW1.Cells("Account Name").Value = ROW.Cells(1).Value
                    If ROW1.Index = 0 Then
                        ROW1.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        Dim ROWBF = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        ROW1.Cells("Class Id").Value = ROWBF.Cells("Class Id").Value
                    End If
                    F.Close()
                Case CTRL_KEYPRESS.T_LOC
                    Dim ROW1 = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW1.Cells("Location Id").Value = ROW.Cells(0).Value
                    F.Close()
                Case CTRL_KEYPRESS.T_CLA_DET
                    Dim ROW1 = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW1.Cells("Class Id").Value = ROW.Cells(0).Value
                    F.Close()
                ' Only the unit id is written here; outside Purchase Inventory the price is left
                ' as it is.
                Case CTRL_KEYPRESS.T_ITE_UOM
                    Dim ROW1 = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW1.Cells("Uom Id").Value = ROW.Cells(0).Value
                    If C_TYPE.Text.Trim = "Purchase Inventory" Then
                        ' Choosing a unit re-prices column 7 for that item and unit. The line
                        ' and tax are then recalculated from that column.
                        Dim ARR = MyDefUomAndPrice(ROW1.Cells("Item Id").Value, ROW1.Cells("Uom Id").Value)
                        ROW1.Cells(7).Value = ARR(1)
                        Calculate_Detail(7, ROW1.Index) : Calculate_Tax()
                    End If
                    F.Close()
                Case CTRL_KEYPRESS.T_AC
                    Dim ROW1 = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW1.Cells("AC Id").Value = ROW.Cells(0).Value
                    ROW1.Cells("AC Name").Value = ROW.Cells(1).Value
                    F.Close()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' F5 refreshes as it does in the cell editor, and Delete recalculates the line from the
    ''' current cell without a tax pass.
    ''' </summary>
    Public Sub DGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                BTN_GRID.PerformClick()
            Case Keys.Enter
                Select Case C_TYPE.Text.Trim()
                    Case "Purchase Inventory"
                        ' In Purchase Inventory, Enter on columns 6 to 13 jumps to column 0 of the
                        ' last row. For example, with 5 rows, Enter in column 9 of row 2 lands on
                        ' row 4, column 0. The other two types take no action on Enter.
                        Dim ARR As Integer() = New Integer() {6, 7, 8, 9, 10, 11, 12, 13}
                        If ARR.Contains(DGV.CurrentCell.ColumnIndex) = True Then
                            If DGV.RowCount > 0 Then DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0) : Exit Sub
                        End If
                    Case "Additional Costing"
                    Case "Apply to GL Account"
                End Select
            Case Keys.Delete : Calculate_Detail(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex)
        End Select
    End Sub
    ''' <summary>
    ''' Finishing an edit in an amount-related column recalculates that line and then the tax; the
    ''' columns that count differ by type, and header cells (index -1) are ignored.
    ''' </summary>
    Public Sub DGV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            Dim TEMP As Boolean
            Select Case C_TYPE.Text.Trim()
                Case "Purchase Inventory"
                    Dim ARR As Integer() = New Integer() {6, 7, 8, 9, 10, 13, 14}
                    If ARR.Contains(e.ColumnIndex) = True Then TEMP = True
                Case "Additional Costing"
                    Dim ARR As Integer() = New Integer() {8, 9, 10, 11, 12, 13}
                    If ARR.Contains(e.ColumnIndex) = True Then TEMP = True
                Case "Apply to GL Account"
                    Dim ARR As Integer() = New Integer() {4, 5, 6, 8, 9}
                    If ARR.Contains(e.ColumnIndex) = True Then TEMP = True
            End Select
            ' Under the single-line If, both calculations run only when the edited column is in
            ' the set for the current type.
            If TEMP = True Then Calculate_Detail(e.ColumnIndex, e.RowIndex) : Calculate_Tax()
        End If
    End Sub
    ''' <summary>
    ''' Handles both single and double content clicks, and only for a short column set per type.
    ''' </summary>
    Public Sub DGV_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        Dim TEMP As Boolean
        Select Case C_TYPE.Text.Trim()
            Case "Purchase Inventory"
                Dim ARR As Integer() = New Integer() {13, 14}
                If ARR.Contains(e.ColumnIndex) = True Then TEMP = True
            Case "Additional Costing"
                Dim ARR As Integer() = New Integer() {12, 13}
                If ARR.Contains(e.ColumnIndex) = True Then TEMP = True
            Case "Apply to GL Account"
                Dim ARR As Integer() = New Integer() {8, 9}
                If ARR.Contains(e.ColumnIndex) = True Then TEMP = True
        End Select
        ' Ending the edit commits the clicked value straight away and raises CellEndEdit, which
        ' recalculates. Each set here (13 and 14, 12 and 13, 8 and 9) falls inside that handler's
        ' set for the same type.
        If TEMP = True Then DGV.EndEdit()
    End Sub
End Class
