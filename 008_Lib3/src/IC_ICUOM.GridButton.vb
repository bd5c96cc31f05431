' Handles the grid's lookup button on the unit-of-measure conversion form. The button's Tag names
' a column, and each branch opens a picker, copies the chosen row's cells into the current grid
' row, then fills dependent columns with defaults. Most branches use a modal CustomClass.DIALOG
' driven by a procedure name and a parameter list: an OK result reads the picker's selected row,
' and a Yes result goes to an add-new helper. The conversion type branch instead embeds a
' non-modal SHOW form over the grid and returns early. The editing-control handler keeps TXT_GRID
' pointing at the grid's active text editor, which that embedded list is given.
Imports CustomClass.CustomModule
Partial Public Class IC_ICUOM
    Inherits System.Windows.Forms.Form

#Region "DECLARE"
    ''' <summary>
    ''' Text box currently editing a grid cell, captured in DGV_EditingControlShowing and handed to
    ''' the embedded conversion type list as its target.
    ''' </summary>
    Private WithEvents TXT_GRID As TextBox
#End Region

#Region "GRID"
    ''' <summary>
    ''' Works on the row holding DGV's current cell. If there is no current cell, reading RowIndex
    ''' raises, and the catch block reports the error instead.
    ''' </summary>
    Public Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            ' The Tag holds a column name. A Tag matching no case skips straight to ending the
            ' edit and refocusing the grid.
            Select Case BTN_GRID.Tag
                Case "Lot Number"
                    ' The lot lookup receives the typed lot number, source location and source
                    ' item, each passed through NullOK, so the lot list can be narrowed by what is
                    ' being taken and from where.
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                        .Pro_Param.Add(CustomClass.CustomModule.NullOK(Row.Cells("Lot Number").Value))
                        .Pro_Param.Add(CustomClass.CustomModule.NullOK(Row.Cells("From Location Id").Value))
                        .Pro_Param.Add(CustomClass.CustomModule.NullOK(Row.Cells("From Item Id").Value))
                        .ShowDialog()
                        If .DialogResult = Windows.Forms.DialogResult.OK Then
                            ' In the picker's first selected row, column 0 goes to the Lot cell
                            ' and column 1 to the displayed Lot Number.
                            Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                            Row.Cells("Lot").Value = R.Cells(0).Value
                            Row.Cells("Lot Number").Value = R.Cells(1).Value
                        End If
                    End With
                    End Using
                Case "From Item Id"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        ' With Pro_AddNew set, the dialog can return Yes, which the Select below
                        ' treats as a request to create a new item rather than pick one.
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(Row.Cells("From Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                                Row.Cells("From Item Id").Value = R.Cells(0).Value
                                Row.Cells("From Item Name").Value = R.Cells(1).Value
                                ' The row's unit is set from the first element that
                                ' MyDefUomAndPrice returns for the newly chosen item; the second
                                ' argument is passed empty.
                                Dim p_uom As List(Of Object) = MyDefUomAndPrice(Row.Cells("From Item Id").Value, "")
                                Row.Cells("From Uom Id").Value = p_uom(0)

                                ' Defaults fill only empty cells. Row 0 takes its class from the
                                ' header box T_CLA and uses "Big To Small" as its conversion type.
                                ' Later rows copy conversion type, source location and class from
                                ' the row directly above, so consecutive lines repeat earlier
                                ' choices until changed.
                                If Row.Index = 0 Then
                                    If NullOK(Row.Cells("Class Id").Value) = "" Then
                                        Row.Cells("Class Id").Value = T_CLA.Text.Trim
                                    End If

                                    If NullOK(Row.Cells("Conversion Type").Value) = "" Then
                                        Row.Cells("Conversion Type").Value = "Big To Small"
                                    End If

                                Else
                                    Dim Row1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    If NullOK(Row.Cells("Conversion Type").Value) = "" Then
                                        Row.Cells("Conversion Type").Value = Row1.Cells("Conversion Type").Value
                                    End If

                                    If NullOK(Row.Cells("From Location Id").Value) = "" Then
                                        Row.Cells("From Location Id").Value = Row1.Cells("From Location Id").Value
                                    End If

                                    If NullOK(Row.Cells("Class Id").Value) = "" Then
                                        Row.Cells("Class Id").Value = Row1.Cells("Class Id").Value
                                    End If
                                End If
                                If ToDouble(Row.Cells("Conversion Factor").Value, P_DEC_QTY_FUN) = 0 Then
                                    Row.Cells("Conversion Factor").Value = 1
                                End If

                            Case Windows.Forms.DialogResult.Yes
                                ' Yes means the user chose to add a new item; MyAddNewItem
                                ' receives True and the current row.
                                MyAddNewItem(True, Row)
                        End Select
                    End With
                    End Using
                Case "To Item Id"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(Row.Cells("To Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                                Row.Cells("To Item Id").Value = R.Cells(0).Value
                                Row.Cells("To Item Name").Value = R.Cells(1).Value
                                Dim p_uom As List(Of Object) = MyDefUomAndPrice(Row.Cells("To Item Id").Value, "")
                                Row.Cells("To Uom Id").Value = p_uom(0)
                                ' Target location defaults only when empty. Row 0 copies its own
                                ' source location, and later rows copy the target location of the
                                ' row above.
                                If Row.Index = 0 Then
                                    If NullOK(Row.Cells("To Location Id").Value) = "" Then
                                        Row.Cells("To Location Id").Value = Row.Cells("From Location Id").Value
                                    End If
                                Else
                                    Dim Row1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    If NullOK(Row.Cells("To Location Id").Value) = "" Then
                                        Row.Cells("To Location Id").Value = Row1.Cells("To Location Id").Value
                                    End If
                                End If
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewItem(True, Row)
                        End Select
                    End With
                    End Using
                Case "Description"

                    With DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                        ' The description editor opens with the cell text, trailing spaces
                        ' removed. The text is written back only on OK, trimmed the same way.
                        Using F As New CustomClass.DESC(NullOK(.Value).TrimEnd)
                        If F.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            .Value = F.T_DESC.Text.TrimEnd
                        End If
                        End Using
                    End With
                Case "From Location Id"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(Row.Cells("From Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                                Row.Cells("From Location Id").Value = R.Cells(0).Value
                                ' Picking a source location also fills an empty target location
                                ' with it, so a conversion within one location needs only one
                                ' pick.
                                If NullOK(Row.Cells("To Location Id").Value) = "" Then
                                    Row.Cells("To Location Id").Value = Row.Cells("From Location Id").Value
                                End If

                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewLocation(Row)
                        End Select
                    End With
                    End Using
                Case "To Location Id"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(Row.Cells("To Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                                Row.Cells("To Location Id").Value = R.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewLocation(Row)
                        End Select
                    End With
                    End Using
                Case "Class Id"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(Row.Cells("Class Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                                Row.Cells("Class Id").Value = R.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewClass(Row)
                        End Select
                    End With
                    End Using
                Case "From Uom Id"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        ' The unit list is keyed by the unit already typed and the row's item, so
                        ' it lists units for that item.
                        .Pro_Param.Add(NullOK(Row.Cells("From Uom Id").Value))
                        .Pro_Param.Add(NullOK(Row.Cells("From Item Id").Value))
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                                Row.Cells("From Uom Id").Value = R.Cells(0).Value
                                ' Column 2 of the chosen unit row is stored as the unit's
                                ' conversion value alongside the unit id.
                                Row.Cells("From Uom Conversion").Value = R.Cells(2).Value
                            Case Windows.Forms.DialogResult.Yes
                                ' Yes here calls MyAddNewItem with False, unlike the item
                                ' branches, which pass True.
                                MyAddNewItem(False, Row)
                        End Select
                    End With
                    End Using
                Case "To Uom Id"
                    Using Dia As New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        ' Same lookup as the source unit, keyed by the target unit and the target
                        ' item.
                        .Pro_Param.Add(NullOK(Row.Cells("To Uom Id").Value))
                        .Pro_Param.Add(NullOK(Row.Cells("To Item Id").Value))
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                                Row.Cells("To Uom Id").Value = R.Cells(0).Value
                                Row.Cells("To Uom Conversion").Value = R.Cells(2).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewItem(False, Row)
                        End Select
                    End With
                    End Using
                Case "Conversion Type"
                    ' Rather than a modal dialog, a child form with TopLevel off is placed inside
                    ' this form so it drops down next to the cell.
                    Dim F As New CustomClass.SHOW
                    With F
                        .TopLevel = False
                        .Pro_TextBox = TXT_GRID
                        .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                    End With

                    ' The inner grid is found by the control name "dgv" and wired to local
                    ' closing, double-click and key handlers. If the cast fails, AddHandler raises
                    ' and the catch block reports it.
                    Dim TEMP_DGV As CustomClass.CustomDataGridView = TryCast(F.Controls("dgv"), CustomClass.CustomDataGridView)
                    AddHandler F.FormClosing, AddressOf Temp_Form_Closing
                    AddHandler TEMP_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler TEMP_DGV.KeyDown, AddressOf Temp_GridView_KeyDown

                    ' The two conversion type choices come from a local table, not from a stored
                    ' procedure.
                    Dim DT As New DataTable
                    With DT
                        .Columns.Add("Conversion Type", GetType(String))
                        .Rows.Add("Small To Big")
                        .Rows.Add("Big To Small")
                    End With
                    With F
                        .Pro_DT = DT
                        ' Pro_ProcedureName is given the row's current conversion type value here,
                        ' not a procedure name.
                        .Pro_ProcedureName = NullOK(Row.Cells("Conversion Type").Value)
                    End With
                    CTRL = CTRL_KEYPRESS.T_CON_TYPE
                    Me.Controls.Add(F)
                    Dim R As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                    ' If the cell's top lies below the grid's vertical midpoint, the list is
                    ' pinned to the grid's top edge; otherwise it opens just under the cell. For
                    ' example, with a grid 400 high, a cell at Y 250 (over 200) puts the list at
                    ' DGV.Top, while a cell at Y 100 with height 22 puts it at DGV.Top + 121.
                    ' Either way it is as wide as the cell and three rows tall (66 for 22-pixel
                    ' rows).
                    If R.Y > DGV.Height / 2 Then
                        F.Size = New Size(R.Width, R.Height * 3)
                        F.Location = New System.Drawing.Point(R.X + DGV.Left, 0 + DGV.Top)
                    Else
                        F.Size = New Size(R.Width, R.Height * 3)
                        F.Location = New System.Drawing.Point(R.X + DGV.Left, R.Y + R.Height - 1 + DGV.Top)
                    End If
                    F.BringToFront()
                    F.Show()
                    F.DGV.Focus()
                    ' With no rows, the list closes and a no-data message is shown. With exactly
                    ' one row, that row is taken at once, as if double-clicked.
                    Select Case F.DGV.RowCount
                        Case 0
                            F.Close()
                            Loading_Message(MSG_TYPE.Normal, MSG_KEY.NO_DATA)
                        Case 1
                            DoubleClick_KeyPress(TEMP_DGV)
                    End Select
                    ' Leaving here keeps focus on the embedded list; falling through to DGV.Select
                    ' would pull focus back to the grid while the list is still open.
                    Exit Sub

            End Select
            ' After a modal pick, EndEdit commits the written values and Select returns keyboard
            ' focus to the grid.
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            ' Any failure in a branch, including a lookup or assignment that raises, is shown as a
            ' critical message, and the row keeps whatever values were already written.
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only text editors are hooked; combo or check editors are ignored. The grid can hand back the
    ''' same TextBox for later cells, so the KeyDown handler is removed before it is added again,
    ''' which stops OnKeyDownCell from running more than once per key press. The removal is skipped
    ''' while the editor has no window handle yet.
    ''' </summary>
    Public Sub DGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        If TypeOf e.Control Is TextBox Then
            TXT_GRID = TryCast(e.Control, TextBox)
            If TXT_GRID.IsHandleCreated Then
                RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
            End If
            AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
    End Sub
#End Region

End Class
