' Runs the lookup popups and cell-edit handling for the AR_CN form's header fields and its detail
' grid DGV. Pressing F12 in the grid's edit box builds a SHOW popup inside this form. The popup's
' stored procedure and parameters are chosen from the label in TXT_GRID.Tag, and the field being
' looked up is recorded in the shared CTRL value. Picking a popup row by double click or Enter
' goes through DoubleClick_KeyPress, which copies values into header boxes or the current DGV row,
' may recalculate, then closes the popup, and Temp_Form_Closing then returns focus according to
' CTRL. The popup's add button closes it and starts the add-new routine for CTRL, while DGV edits
' and keys trigger recalculation depending on the transaction type in C_TYPE.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AR_CN
    Inherits System.Windows.Forms.Form

#Region "DOUBLE CLICK AND KEY PRESS"

    ''' <summary>
    ''' F5 clicks BTN_GRID; F12 opens a lookup for whichever column label is in TXT_GRID.Tag, and
    ''' any exception is reported through Loading_Message instead of propagating.
    ''' </summary>
    Public Sub OnKeyDownCell(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Select Case e.KeyCode
                Case Keys.F5 : BTN_GRID.PerformClick()
                Case Keys.F12

                    ' The popup is made non-top-level so it can be added to this form's Controls
                    ' and placed over the grid; Pro_TextBox ties it to TXT_GRID.
                    Dim P As New SHOW With {.TopLevel = False, .Pro_TextBox = TXT_GRID, .Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right}
                    ' F is the popup's own grid, found by the control name "dgv"; the handlers
                    ' attached next depend on that lookup succeeding.
                    Dim F As CustomDataGridView = TryCast(P.Controls("dgv"), CustomDataGridView)

                    ' The popup's closing, double click, Enter and add button all come back into
                    ' this class, where CTRL decides which field the result belongs to.
                    AddHandler P.FormClosing, AddressOf Temp_Form_Closing
                    AddHandler F.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler F.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler P.B_ADD.Click, AddressOf Temp_AddNew

                    ' CTRL has to be set here, before the popup shows, because every later handler
                    ' branches on it. Each case names a procedure and adds parameters in the order
                    ' it expects, with the typed text, trimmed, as the first one.
                    Select Case TXT_GRID.Tag
                        Case "Item Id"
                            CTRL = CTRL_KEYPRESS.T_ITE
                            P.Pro_AddNew = True
                            P.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                            P.Pro_Param.Add(TXT_GRID.Text.Trim)
                            P.Pro_Param.Add("TRUE")
                            P.Pro_Param.Add("TRUE")
                        Case "Location Id"
                            CTRL = CTRL_KEYPRESS.T_LOC
                            P.Pro_AddNew = True
                            P.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                            P.Pro_Param.Add(TXT_GRID.Text.Trim)
                            P.Pro_Param.Add("TRUE")
                        Case "Class Id"
                            CTRL = CTRL_KEYPRESS.T_CLA_DET
                            P.Pro_AddNew = True
                            P.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                            P.Pro_Param.Add(TXT_GRID.Text.Trim)
                            P.Pro_Param.Add("TRUE")
                        Case "Uom Id"
                            CTRL = CTRL_KEYPRESS.T_ITE_UOM
                            ' The unit lookup passes the item id from the first cell of the
                            ' current row, so the choices depend on the line's item.
                            Dim ROW_IND As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            P.Pro_AddNew = True
                            P.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            P.Pro_Param.Add(TXT_GRID.Text.Trim)
                            P.Pro_Param.Add(NullOK(ROW_IND.Cells(0).Value))
                        Case "Account Id"
                            CTRL = CTRL_KEYPRESS.T_ACC_DET
                            P.Pro_AddNew = True
                            P.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                            P.Pro_Param.Add(TXT_GRID.Text.Trim)
                            P.Pro_Param.Add("TRUE")
                        Case "Lot Number"
                            CTRL = CTRL_KEYPRESS.T_LOT_NUM
                            ' The lot lookup leaves Pro_AddNew unset and filters by the current
                            ' row's "Location Id" and "Item Id" cells.
                            Dim ROW_IND As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            P.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                            P.Pro_Param.Add(NullOK(TXT_GRID.Text.Trim))
                            P.Pro_Param.Add(NullOK(ROW_IND.Cells("Location Id").Value))
                            P.Pro_Param.Add(NullOK(ROW_IND.Cells("Item Id").Value))
                        ' These columns have no lookup, so F12 does nothing there.
                        Case "Item Name", "Description", "Batch No", "Type Name" : Exit Sub
                        Case Else
                            ' Any other column makes F12 jump to the first cell of the last row
                            ' instead of opening a popup.
                            If DGV.RowCount > 0 Then
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                Exit Sub
                            End If
                    End Select

                    With P
                        Controls.Add(P)
                        ' The popup is sized to the room above or below the current cell. For
                        ' example, with a grid 400 high and the cell at Y 300 (past 200), the
                        ' popup is 300 high from the grid's top; with the cell at Y 100 and 20
                        ' high, it is 400-120+1 = 281 high starting at Y 119 in grid terms.
                        Dim CULR As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        If CULR.Y > DGV.Height / 2 Then
                            P.Size = New Size(DGV.Width - CULR.Left, CULR.Y)
                            P.Location = New Point(CULR.X + DGV.Left, 0 + DGV.Top)
                        Else
                            P.Size = New Size(DGV.Width - CULR.Left, DGV.Height - CULR.Bottom + 1)
                            P.Location = New Point(CULR.X + DGV.Left, CULR.Y + CULR.Height - 1 + DGV.Top)
                        End If

                        .BringToFront() : .Show() : .DGV.Focus()

                        ' Once shown, the popup's grid holds the results: no rows closes it with a
                        ' no-data message, and exactly one row is picked automatically as if
                        ' double-clicked.
                        Select Case .DGV.RowCount
                            Case 0
                                P.Close() : Loading_Message(MSG_TYPE.Information, MSG_KEY.No_Data)
                            Case 1 : DoubleClick_KeyPress(F)
                        End Select
                    End With
            End Select
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.System_Error, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the popup by its name "SHOW" and closes it, which fires Temp_Form_Closing first, then
    ''' runs the add-new routine for CTRL. Detail-level kinds also receive the current DGV row, and
    ''' MyAddNewItem gets True for an item lookup and False for a unit lookup.
    ''' </summary>
    Public Sub Temp_AddNew(ByVal sender As Object, ByVal e As EventArgs)
        Dim TEMP_FORM As Form = TryCast(Controls("SHOW"), Form)
        TEMP_FORM.Close() : Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_EMP : MyAddNewEmployee()
            Case CTRL_KEYPRESS.T_PRI_COD : MyAddNewPriceCode()
            Case CTRL_KEYPRESS.T_CUS : MyAddNewCustomer()
            Case CTRL_KEYPRESS.T_CLA : MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_DET : MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_LOC : MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE : MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE_UOM : MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_TERM : MyAddNewTerm()
            Case CTRL_KEYPRESS.T_SA : MyAddNewShipAddress()
        End Select
    End Sub

    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Ignores clicks on header cells, where the row or column index is -1.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub

    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub

    ''' <summary>
    ''' Returns focus to the header box that started the lookup; every detail lookup returns focus
    ''' to DGV.
    ''' </summary>
    Public Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID : T_ID.Focus()
            Case CTRL_KEYPRESS.T_CUS : T_CUS.Focus()
            Case CTRL_KEYPRESS.T_EMP : T_EMP.Focus()
            Case CTRL_KEYPRESS.T_PRI_COD : T_PRI_COD.Focus()
            Case CTRL_KEYPRESS.T_TERM : T_TERM.Focus()
            Case CTRL_KEYPRESS.T_CLA : T_CLA.Focus()
            Case CTRL_KEYPRESS.T_SA : T_SA.Focus()
            Case Else : DGV.Focus() : DGV.Select()
        End Select
    End Sub

    ''' <summary>
    ''' sender must be the popup's grid; only its first selected row is used, and nothing happens
    ''' when no row is selected. The popup is closed inside each case, after the values are copied.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim TEMP_FORM As Form = TryCast(Controls("SHOW"), Form)
        Dim GRID As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If GRID.SelectedRows.Count > 0 Then
            With GRID.SelectedRows(0)
                Select Case CTRL
                    ' Stores the chosen record's position from INDEX_NUM in ARR_INDEX for AR_CN,
                    ' then clicks B_N.
                    Case CTRL_KEYPRESS.T_ID : ARR_INDEX(Type_Manu.AR_CN) = INDEX_NUM("dorvolio_ar_cn", .Cells(0).Value, "") : B_N.PerformClick() : TEMP_FORM.Close()
                    ' The order matters: T_TERM is filled before SysDueDate reads it together with
                    ' D_DATE, and T_CUR is filled before MyCurrency(2) and Calculate_Master run.
                    Case CTRL_KEYPRESS.T_CUS
                        T_CUS.Text = .Cells(0).Value
                        T_CUS_NAME.Text = .Cells(1).Value
                        T_TERM.Text = .Cells("Payment Term").Value
                        D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                        T_PRI_COD.Text = .Cells("Price Code").Value
                        MyShipAddress()

                        T_CUR.Text = .Cells("Currency").Value
                        MyCurrency(2)
                        Calculate_Master()

                        TEMP_FORM.Close()
                    Case CTRL_KEYPRESS.T_EMP : T_EMP.Text = .Cells(0).Value : T_EMP_NAME.Text = .Cells(1).Value : TEMP_FORM.Close()
                    Case CTRL_KEYPRESS.T_PRI_COD : T_PRI_COD.Text = .Cells(0).Value : TEMP_FORM.Close()
                    Case CTRL_KEYPRESS.T_TERM : T_TERM.Text = .Cells(0).Value : D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date) : TEMP_FORM.Close()
                    Case CTRL_KEYPRESS.T_CLA : T_CLA.Text = .Cells(0).Value : T_CLA_NAME.Text = .Cells(1).Value : TEMP_FORM.Close()
                    Case CTRL_KEYPRESS.T_SA
                        TXT_HIDE(3).Text = NullOK(.Cells(0).Value)
                        T_SA.Text = NullOK(.Cells(1).Value)
                        T_SA_NAME.Text = NullOK(.Cells(2).Value)
                        TEMP_FORM.Close()
                    Case CTRL_KEYPRESS.T_ITE
                        Dim ROW_COL As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                        ROW_COL.Cells("Item Id").Value = .Cells(0).Value
                        ROW_COL.Cells("Item Name").Value = .Cells(1).Value
                        ' For General Item Sale, MyDefUomAndPrice returns a list whose first item
                        ' is a DataRow of defaults and whose second is the price written to column
                        ' 7; Calculate_Detail(7, ...) then recomputes the row as if that price had
                        ' been typed.
                        If C_TYPE.Text.Trim = "General Item Sale" Then
                            Dim DATA As List(Of Object) = MyDefUomAndPrice(ROW_COL.Cells("Item Id").Value, "")
                            Dim ROW As DataRow = TryCast(DATA(0), DataRow)
                            ROW_COL.Cells("Description").Value = ROW("DEF_DESC")
                            ROW_COL.Cells("Uom Id").Value = ROW("DEF_UOM")
                            ROW_COL.Cells("VAT").Value = ROW("DEF_VAT")
                            ROW_COL.Cells("WHT").Value = ROW("DEF_SCT")
                            ROW_COL.Cells("Comparative Price").Value = ROW("DEF_COM_PRICE")
                            ROW_COL.Cells(7).Value = DATA(1)

                            Calculate_Detail(7, ROW_COL.Index)
                        End If

                        ' The first line takes its class from the header T_CLA, and later lines
                        ' copy class and location from the line above, so a new line inherits
                        ' them.
                        If ROW_COL.Index = 0 Then : ROW_COL.Cells("Class Id").Value = T_CLA.Text.Trim
                        Else : Dim ROW_PRE As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1) : ROW_COL.Cells("Class Id").Value = ROW_PRE.Cells("Class Id").Value : ROW_COL.Cells("Location Id").Value = ROW_PRE.Cells("Location Id").Value
                        End If : TEMP_FORM.Close()
                    Case CTRL_KEYPRESS.T_ACC_DET
                        Dim ROW_REF As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                        ROW_REF.Cells("Account Id").Value = .Cells(0).Value
                        ROW_REF.Cells("Account Name").Value = .Cells(1).Value
                        ' Account lines follow the same rule but copy only the class.
                        If ROW_REF.Index = 0 Then : ROW_REF.Cells("Class Id").Value = T_CLA.Text.Trim
                        Else : Dim ROW_PRE As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1) : ROW_REF.Cells("Class Id").Value = ROW_PRE.Cells("Class Id").Value
                        End If : TEMP_FORM.Close()
                    Case CTRL_KEYPRESS.T_LOC
                        Dim ROW_COL As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                        ROW_COL.Cells("Location Id").Value = .Cells(0).Value : TEMP_FORM.Close()
                    Case CTRL_KEYPRESS.T_CLA_DET
                        Dim ROW_COL As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                        ROW_COL.Cells("Class Id").Value = .Cells(0).Value : TEMP_FORM.Close()
                    Case CTRL_KEYPRESS.T_ITE_UOM
                        Dim ROW_COL As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                        ROW_COL.Cells("Uom Id").Value = .Cells(0).Value

                        ' A new unit re-fetches the comparative price and the column-7 price for
                        ' the row's item and that unit, then recalculates the row.
                        If C_TYPE.Text.Trim = "General Item Sale" Then
                            Dim LIST_OBJ As List(Of Object) = MyDefUomAndPrice(ROW_COL.Cells("Item Id").Value, ROW_COL.Cells("Uom Id").Value)
                            Dim ROW As DataRow = TryCast(LIST_OBJ(0), DataRow)
                            ROW_COL.Cells("Comparative Price").Value = ROW("DEF_COM_PRICE")
                            ROW_COL.Cells(7).Value = LIST_OBJ(1)

                            Calculate_Detail(7, ROW_COL.Index)
                        End If
                        TEMP_FORM.Close()
                    Case CTRL_KEYPRESS.T_LOT_NUM
                        Dim ROW_COL As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                        ROW_COL.Cells("Lot").Value = .Cells(0).Value
                        ROW_COL.Cells("Lot Number").Value = .Cells(1).Value
                        TEMP_FORM.Close()
                End Select
            End With
        End If
    End Sub

    ''' <summary>
    ''' F5 matches OnKeyDownCell; Enter on columns 6 to 13 in General Item Sale moves to the first
    ''' cell of the last row; Delete recalculates using the current cell's column and row.
    ''' </summary>
    Public Sub DGV_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5 : BTN_GRID.PerformClick()
            Case Keys.Enter
                Select Case C_TYPE.Text.Trim
                    Case "General Item Sale"
                        Select Case DGV.CurrentCell.ColumnIndex
                            Case 6, 7, 8, 9, 10, 11, 12, 13
                                If DGV.RowCount > 0 Then
                                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                Else
                                End If
                            Case Else
                        End Select

                    Case "Apply to Sale Invoice"
                    Case "Apply to GL Account"
                End Select
            Case Keys.Delete
                If DGV.CurrentCell IsNot Nothing Then Calculate_Detail(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex)
        End Select
    End Sub

    ''' <summary>
    ''' Only the listed columns trigger recalculation: 6-10, 13 and 14 for General Item Sale, and 4,
    ''' 5, 6, 8 and 9 for Apply to GL Account. When they do, the row is recalculated first, then
    ''' Calculate_Tax runs.
    ''' </summary>
    Public Sub DGV_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            Dim Recalculate As Boolean
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    Select Case e.ColumnIndex
                        Case 6, 7, 8, 9, 10, 13, 14
                            Recalculate = True
                    End Select

                    ' A lot name typed by hand is checked against lots that have a batch for this
                    ' row's location and item.
                    If DGV.Columns(e.ColumnIndex).Name = "Lot Number" Then
                        Dim CA_NO As String = NullOK(DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                        If CA_NO <> "" Then


                            Dim TABLE As String = "dorvolio_sys_lot T1 INNER JOIN dorvolio_sl_ic_batch T2 ON T1.int_lotid = T2.int_lotid"
                            Dim FIELDS As String = "T1.int_lotid, T1.var_name"
                            ' The condition array is read as field, operator, value groups joined
                            ' by "AND".
                            Dim DTB As DataTable = GetTable(TABLE, FIELDS, Nothing, New Object() {"T1.var_name", "=", CA_NO, "AND", "T2.var_locid", "=", NullOK(DGV.Rows(e.RowIndex).Cells("Location Id").Value), "AND", "T2.var_itemid", "=", NullOK(DGV.Rows(e.RowIndex).Cells("Item Id").Value)}, Nothing, Nothing)
                            ' A match stores the lot id in the "Lot" cell and the stored name back
                            ' in the edited cell; no match clears both cells, and a blank entry
                            ' clears only "Lot".
                            If DTB.Rows.Count > 0 Then
                                DGV.Rows(e.RowIndex).Cells("Lot").Value = DTB(0).Item(0)
                                DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = DTB(0).Item(1)
                            Else
                                DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing
                                DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Nothing
                            End If
                        Else
                            DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing
                        End If
                    End If

                Case "Apply to Sale Invoice"

                Case "Apply to GL Account"
                    Select Case e.ColumnIndex
                        Case 4, 5, 6, 8, 9
                            Recalculate = True
                    End Select
                Case Else
            End Select
            If Recalculate = True Then
                Calculate_Detail(e.ColumnIndex, e.RowIndex) : Calculate_Tax()
            End If
        End If
    End Sub

#End Region

End Class
