' Lets the user pick values for the transfer grid and header fields from a lookup window, and
' keeps grid cells in step as they are edited. F12 in the grid's edit box opens a lookup form
' (SHOW) inside this form, placed over the grid. The edit box's Tag chooses the stored procedure
' and its parameters, and CTRL records which field the pick will fill. A double-click or Enter in
' the lookup goes through DoubleClick_KeyPress, which writes the chosen row into the current grid
' row or header boxes and closes the lookup. Closing then moves focus back according to CTRL. The
' event handlers below handle grid navigation, committing an edit, quantity-on-hand display and
' lot-name resolution.
Imports CustomClass.CustomModule
Partial Public Class IC_TF
    Inherits System.Windows.Forms.Form

#Region "SHOW"
    ''' <summary>
    ''' F5 re-runs BTN_GRID. F12 builds the lookup as a child control of this form rather than a
    ''' separate window.
    ''' </summary>
    Public Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        Try
            Select Case e.KeyCode
                Case Keys.F5
                    BTN_GRID.PerformClick()
                Case Keys.F12

                    Dim SHOW As New CustomClass.SHOW With {.TopLevel = False, .Pro_TextBox = TXT_GRID}
                    SHOW.Anchor = AnchorStyles.Right Or AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom
                    ' Handlers are attached before the lookup is shown because the one-row case
                    ' further down picks a row straight away through DoubleClick_KeyPress.
                    Dim DGV_SHOW As CustomClass.CustomDataGridView = TryCast(SHOW.Controls.Item("dgv"), CustomClass.CustomDataGridView)
                    AddHandler SHOW.FormClosing, AddressOf Temp_Form_Closing
                    AddHandler DGV_SHOW.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler DGV_SHOW.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler SHOW.B_ADD.Click, AddressOf Temp_AddNew
                    ' Each case sets CTRL before the lookup can raise any event, because
                    ' Temp_AddNew, Temp_Form_Closing and DoubleClick_KeyPress all branch on it.
                    ' The trimmed text of the edit box is always the first parameter.
                    Select Case TXT_GRID.Tag

                        Case "Item Id"
                            CTRL = IC_TF.CTRL_KEYPRESS.T_ITE
                            SHOW.Pro_AddNew = True
                            SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                            SHOW.Pro_Param.Add(TXT_GRID.Text.Trim())
                            SHOW.Pro_Param.Add("TRUE")
                        Case "From Location Id"
                            CTRL = IC_TF.CTRL_KEYPRESS.T_LOC_F
                            SHOW.Pro_AddNew = True
                            SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                            SHOW.Pro_Param.Add(TXT_GRID.Text.Trim())
                            SHOW.Pro_Param.Add("TRUE")

                        Case "To Location Id"
                            CTRL = IC_TF.CTRL_KEYPRESS.T_LOC_T
                            SHOW.Pro_AddNew = True
                            SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                            SHOW.Pro_Param.Add(TXT_GRID.Text.Trim())
                            SHOW.Pro_Param.Add("TRUE")

                        Case "Class Id"
                            CTRL = IC_TF.CTRL_KEYPRESS.T_CLA_D
                            SHOW.Pro_AddNew = True
                            SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                            SHOW.Pro_Param.Add(TXT_GRID.Text.Trim())
                            SHOW.Pro_Param.Add("TRUE")

                        Case "Uom Id"
                            CTRL = IC_TF.CTRL_KEYPRESS.T_ITE_UOM
                            ' The unit lookup also passes cell 0 of the current row as its second
                            ' parameter, so the list depends on that row's first cell.
                            Dim ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            SHOW.Pro_AddNew = True
                            SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            SHOW.Pro_Param.Add(TXT_GRID.Text.Trim())
                            SHOW.Pro_Param.Add(NullOK(ROW.Cells(0).Value))

                        ' The lot lookup leaves Pro_AddNew unset. It takes all three parameters
                        ' from the current row's Lot Number, From Location Id and Item Id cells
                        ' instead of the edit box.
                        Case "Lot Number"
                            CTRL = IC_TF.CTRL_KEYPRESS.T_LOT_NUM
                            Dim ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                            SHOW.Pro_Param.Add(NullOK(ROW.Cells("Lot Number").Value))
                            SHOW.Pro_Param.Add(NullOK(ROW.Cells("From Location Id").Value))
                            SHOW.Pro_Param.Add(NullOK(ROW.Cells("Item Id").Value))
                        ' For name and description columns the method returns before the lookup is
                        ' added to the form or shown.
                        Case "Item Name", "Description"
                            Exit Sub
                        Case Else
                            ' In any other column with rows present, F12 moves the current cell to
                            ' the first cell of the last row and opens nothing.
                            If DGV.RowCount > 0 Then
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                Exit Sub
                            End If
                    End Select
                    Me.Controls.Add(SHOW)
                    ' The lookup is sized from the current cell's rectangle. If the cell is in the
                    ' lower half of the grid, the lookup fills the space above it. Otherwise it
                    ' fills the space below it. Example: grid height 400, cell Y 300: 300 > 200,
                    ' so the size is (width - left, 300) at the grid's top. With cell Y 100 and
                    ' height 22, the height is 400 - 122 + 1 = 279, and the top is 121 below the
                    ' grid's top.
                    Dim rect As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                    If rect.Y > DGV.Height / 2 Then
                        SHOW.Size = New Size(DGV.Width - rect.Left, rect.Y)
                        SHOW.Location = New Point(rect.X + DGV.Left, 0 + DGV.Top)
                    Else
                        SHOW.Size = New Size(DGV.Width - rect.Left, DGV.Height - rect.Bottom + 1)
                        SHOW.Location = New Point(rect.X + DGV.Left, rect.Y + rect.Height - 1 + DGV.Top)
                    End If
                    SHOW.BringToFront()
                    SHOW.Show()
                    SHOW.DGV.Focus()
                    ' No result rows closes the lookup and shows a NO_VALUE warning. Exactly one
                    ' row is accepted automatically, as if it were double-clicked.
                    Select Case SHOW.DGV.RowCount
                        Case 0
                            SHOW.Close()
                            Loading_Message(MSG_TYPE.COM_WAR, MSG_KEY.NO_VALUE)
                        Case 1
                            DoubleClick_KeyPress(DGV_SHOW)
                    End Select
            End Select
        Catch ex As Exception
            ' Any exception in building or placing the lookup is reported as TRY_ERR with its
            ' message.
            Loading_Message(MSG_TYPE.COM_ERR, MSG_KEY.TRY_ERR, New String() {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Finds the open lookup by the control name "SHOW" and closes it before opening the add dialog
    ''' that matches CTRL. Most cases pass the form grid's current row. T_CLA passes Nothing. Item
    ''' and unit share MyAddNewItem, told apart by the Boolean. T_ID and T_LOT_NUM open nothing.
    ''' </summary>
    Public Sub Temp_AddNew(sender As Object, e As EventArgs)
        Dim SHOW = TryCast(Me.Controls.Item("SHOW"), Form)
        SHOW.Close()
        Me.Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_CLA
                MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_D
                MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_LOC_F
                MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_LOC_T
                MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE
                MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE_UOM
                MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))
        End Select
    End Sub

    ''' <summary>
    ''' Clicks on header cells (index -1) are ignored, so only data cells accept a pick.
    ''' </summary>
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub

    ''' <summary>
    ''' Enter in the lookup grid accepts the selected row, like a double-click.
    ''' </summary>
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub

    ''' <summary>
    ''' After the lookup closes, focus returns to the control CTRL names: the header id or class
    ''' box, or the transfer grid for all other cases.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Focus()
            Case Else
                DGV.Focus() : DGV.Select()
        End Select
    End Sub

    ''' <summary>
    ''' The local DGV is the lookup's grid and hides the form's grid, so the form's grid is reached
    ''' through Me.DGV. Only the first selected row is used. With no selection nothing is written
    ''' and the lookup stays open.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim SHOW = TryCast(Me.Controls.Item("SHOW"), Form)
        Dim DGV As CustomClass.CustomDataGridView = TryCast(sender, CustomClass.CustomDataGridView)
        If DGV.SelectedRows.Count > 0 Then
            Dim ROW As DataGridViewRow = DGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' ARR_INDEX(OFFSET.IC_TF) is set before B_N is clicked so the click sees the chosen id.
                    ARR_INDEX(OFFSET.IC_TF) = INDEX_NUM("dorvolio_ic_tf", ROW.Cells(0).Value, "")
                    B_N.PerformClick()
                    SHOW.Close()
                ' Lookup column 0 is the item id and column 1 its name. The unit comes from
                ' element 0 of MyDefUomAndPrice. Row 0 takes its class from the header box. A
                ' later row copies From Location, To Location and Class from the row above. For
                ' example, a pick on row 3 copies row 2's values.
                Case CTRL_KEYPRESS.T_ITE
                    Dim ROW1 As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    ROW1.Cells("Item Id").Value = ROW.Cells(0).Value
                    ROW1.Cells("Item Name").Value = ROW.Cells(1).Value
                    Dim uom As List(Of Object) = MyDefUomAndPrice(CStr(ROW1.Cells("Item Id").Value), "")
                    ROW1.Cells("Uom Id").Value = uom(0)
                    If ROW1.Index = 0 Then
                        ROW1.Cells("Class Id").Value = Me.T_CLA.Text.Trim()
                    Else
                        Dim ROW2 As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex - 1)
                        ROW1.Cells("From Location Id").Value = ROW2.Cells("From Location Id").Value
                        ROW1.Cells("To Location Id").Value = ROW2.Cells("To Location Id").Value
                        ROW1.Cells("Class Id").Value = ROW2.Cells("Class Id").Value
                    End If
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_LOC_F
                    Dim ROW1 As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    ROW1.Cells("From Location Id").Value = ROW.Cells(0).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_LOC_T
                    Dim ROW1 As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    ROW1.Cells("To Location Id").Value = ROW.Cells(0).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_CLA
                    T_CLA.Text = ROW.Cells(0).Value
                    T_CLA_NAME.Text = ROW.Cells(1).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_CLA_D
                    Dim ROW1 As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    ROW1.Cells("Class Id").Value = ROW.Cells(0).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_ITE_UOM
                    Dim ROW1 As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    ROW1.Cells("Uom Id").Value = ROW.Cells(0).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_LOT_NUM
                    Dim ROW1 As DataGridViewRow = Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                    ' Lookup column 0 goes to the hidden Lot cell and column 1 to the visible Lot
                    ' Number, the same pair that DGV_CellEndEdit fills.
                    ROW1.Cells("Lot").Value = ROW.Cells(0).Value
                    ROW1.Cells("Lot Number").Value = ROW.Cells(1).Value
                    SHOW.Close()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Values match the cases handled in the lookup handlers. CTRL holds one of them between
    ''' opening the lookup and accepting or closing it.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID = 0
        T_ITE = 1
        T_ITE_UOM = 2
        T_LOC_F = 3
        T_LOC_T = 4
        T_CLA = 5
        T_CLA_D = 6
        T_LOT_NUM = 7
    End Enum
#End Region

#Region "EVENTS"

    Public Sub DGV_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                BTN_GRID.PerformClick()
            Case Keys.Enter
                ' Only for type "Inventory Transfer": Enter in column 7 moves to the first cell of
                ' the last row.
                Select Case C_TYPE.Text.Trim
                    Case "Inventory Transfer"
                        Dim iColumns() As Integer = {7}
                        If iColumns.Contains(DGV.CurrentCell.ColumnIndex) Then
                            If DGV.RowCount > 0 Then
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                            End If
                        End If
                End Select
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' A content click in column 11 ends the edit at once, so the new cell value is committed
    ''' without leaving the cell.
    ''' </summary>
    Public Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        Dim iColumns2() As Integer = {11}
        Dim CommitEdit As Boolean
        If iColumns2.Contains(e.ColumnIndex) Then
            CommitEdit = True
        End If
        If CommitEdit Then
            DGV.EndEdit()
        End If
    End Sub

    Public Sub IC_TF_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)  'Load Icon for Form
    End Sub

    ''' <summary>
    ''' Entering any cell refreshes the location and quantity-on-hand boxes for that row's item and
    ''' unit. The To Location column uses the destination location, and every other column uses the
    ''' source location.
    ''' </summary>
    Public Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            Dim row As DataGridViewRow = DGV.Rows(e.RowIndex)
            Dim col As String = DGV.Columns(e.ColumnIndex).Name
            If col = "To Location Id" Then
                MyLoadQOH(NullOK(row.Cells("To Location Id").Value), NullOK(row.Cells("Item Id").Value), NullOK(row.Cells("Uom Id").Value), {T_LOC, T_LOC_ALL, T_QOH, T_QOH_ALL})
            Else
                MyLoadQOH(NullOK(row.Cells("From Location Id").Value), NullOK(row.Cells("Item Id").Value), NullOK(row.Cells("Uom Id").Value), {T_LOC, T_LOC_ALL, T_QOH, T_QOH_ALL})
            End If
        End If
    End Sub

    ''' <summary>
    ''' A typed lot name is resolved against lot and batch rows that match the row's From Location
    ''' and Item. The first match stores its id in Lot and rewrites the name as stored. No match
    ''' clears both cells. An empty name clears only Lot.
    ''' </summary>
    Public Sub DGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        If Not e.ColumnIndex = -1 And Not e.RowIndex = -1 Then
            If DGV.Columns(e.ColumnIndex).Name = "Lot Number" Then
                Dim val_name As String = NullOK(DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                If val_name <> "" Then
                    Dim dt As DataTable = GetTable("dorvolio_sys_lot T1 INNER JOIN dorvolio_sl_ic_batch T2 ON T1.int_lotid = T2.int_lotid", "T1.int_lotid, T1.var_name", Nothing, {"T1.var_name", "=", val_name, "AND", "T2.var_locid", "=", NullOK(DGV.Rows(e.RowIndex).Cells("From Location Id").Value), "AND", "T2.var_itemid", "=", NullOK(DGV.Rows(e.RowIndex).Cells("Item Id").Value)}, Nothing, Nothing)
                    If dt.Rows.Count > 0 Then
                        DGV.Rows(e.RowIndex).Cells("Lot").Value = dt(0)(0)
                        DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dt(0)(1)
                    Else
                        DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing : DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Nothing
                    End If
                Else
                    DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing
                End If
            End If
        End If
    End Sub

#End Region

#Region "Ds"
#End Region

End Class
