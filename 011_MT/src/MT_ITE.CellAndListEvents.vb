' Handles keyboard, combo-box and checked-list events for the item form's grids and filters. F5 in
' a grid cell clicks BTN_GRID. F12 builds a lookup SHOW form from the edited column's tag and the
' selected tab, then embeds it over the grid beside the current cell. Item-type changes toggle the
' lot and schedule check boxes and decide whether DGV2 and DGV3 accept new rows. In each checked
' list, index 0 acts as an "all" entry kept in step with the other items.
Imports CustomClass

Partial Public Class MT_ITE
    Inherits System.Windows.Forms.Form

    Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                Call BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                ' TopLevel must be False before the form can be added to Me.Controls as a child
                ' control, because WinForms refuses to nest a top-level form.
                Dim SH As New SHOW
                With SH
                    .TopLevel = False
                    .Pro_TextBox = TXT_GRID
                    .Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right
                End With
                Dim FRM As SHOW = SH
                Dim GV As CustomDataGridView = TryCast(FRM.Controls.Item("dgv"), CustomDataGridView)
                AddHandler FRM.FormClosing, AddressOf Temp_Form_Closing
                AddHandler GV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler GV.KeyDown, AddressOf Temp_GridView_KeyDown
                ' The first control on the selected tab is taken to be its grid; if it is not,
                ' DirectCast throws and the Catch below shows the error.
                Dim DGV As CustomDataGridView = DirectCast(TC.SelectedTab.Controls.Item(0), CustomDataGridView)
                Dim Tmp_Row As DataGridViewRow
                Select Case TXT_GRID.Tag
                    Case "Price Code"
                        CTRL = CTRL_KEYPRESS.T_PRI_COD
                        SH.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                        SH.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SH.Pro_Param.Add("TRUE")
                    Case "Item ID"
                        CTRL = CTRL_KEYPRESS.T_ITE
                        SH.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        SH.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SH.Pro_Param.Add("TRUE")
                    Case "Assembly UOM Code"
                        CTRL = CTRL_KEYPRESS.T_UOM_ASS_DET
                        SH.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        SH.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SH.Pro_Param.Add(T_ID.Text.Trim)
                    ' The lookup depends on the tab. TP2 lists all UOMs, TP3 lists UOMs of the
                    ' current row's Item ID, and TP4 lists UOMs of T_ID. On any other tab no
                    ' procedure name is set.
                    Case "UOM Code"
                        CTRL = CTRL_KEYPRESS.T_UOM_DET
                        SH.Pro_Param.Add(TXT_GRID.Text.Trim)
                        If TC.SelectedTab Is TP2 Then
                            SH.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_UOM"
                            SH.Pro_Param.Add("TRUE")
                        ElseIf TC.SelectedTab Is TP3 Then
                            SH.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            Tmp_Row = DGV.Rows(DGV.CurrentCell.RowIndex)
                            SH.Pro_Param.Add(Tmp_Row.Cells("Item ID").Value)
                        ElseIf TC.SelectedTab Is TP4 Then
                            SH.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            Tmp_Row = DGV.Rows(DGV.CurrentCell.RowIndex)
                            SH.Pro_Param.Add(T_ID.Text.Trim)
                        End If
                    Case "Currency Code"
                        CTRL = CTRL_KEYPRESS.T_CUR
                        SH.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                        SH.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SH.Pro_Param.Add("TRUE")
                    Case "Conversion"
                        Exit Sub
                    ' An unknown column moves the current cell to the first cell of the last row
                    ' and stops, but an empty grid falls through and still shows the dialog.
                    Case Else
                        If DGV.RowCount > 0 Then
                            DGV.CurrentCell = DGV.Rows.Item(DGV.RowCount - 1).Cells(0)
                            Exit Sub
                        End If
                End Select
                Me.Controls.Add(SH)
                ' Rec is relative to DGV, so the grid, tab control and tab offsets are added to
                ' get form coordinates. A cell in the lower half gets the popup above it, for
                ' example DGV height 400 and Rec.Y 300 gives height 300 from the grid top.
                ' Otherwise the popup goes below, for example Rec.Y 100 and height 22 gives height
                ' 279 starting 121 pixels into the grid.
                Dim Rec As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                If Rec.Y > DGV.Height / 2 Then
                    SH.Size = New Size(DGV.Width - Rec.Left, Rec.Y)
                    SH.Location = New Point(Rec.X + DGV.Left + TC.SelectedTab.Left, DGV.Top + TC.Top + TC.SelectedTab.Top)
                Else
                    SH.Size = New Size(DGV.Width - Rec.Left, DGV.Height - Rec.Bottom + 1)
                    SH.Location = New Point(Rec.X + DGV.Left + TC.SelectedTab.Left, Rec.Y + Rec.Height - 1 + DGV.Top + TC.Top + TC.SelectedTab.Top)
                End If
                SH.BringToFront()
                SH.Show()
                SH.DGV.Focus()
                ' With no rows the popup closes and reports no data, while exactly one row is
                ' chosen at once through DoubleClick_KeyPress.
                Select Case SH.DGV.RowCount
                    Case 0
                        SH.Close()
                        Call Loading_Message(MSG_TYPE.M_Err, MSG_KEY.NO_DATA)
                    Case 1
                        DoubleClick_KeyPress(GV)
                End Select
            End If
        Catch ex As Exception
            ' Any failure, such as a missing Item ID cell or no current cell, is shown as a
            ' message and not raised.
            Call Loading_Message(MSG_TYPE.M_Err, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves three combos, and the range combos fill their own from/to date pickers.
    ''' </summary>
    Sub SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_TYPE.SelectedIndexChanged, C_RANGE.SelectedIndexChanged, C_RANGE1.SelectedIndexChanged
        If sender Is C_RANGE Then
            Call LoadSysDateRange(C_RANGE, Me.D_DF, Me.D_DT)
        ElseIf sender Is C_RANGE1 Then
            Call LoadSysDateRange(C_RANGE1, Me.D_DF1, Me.D_DT1)
        Else
            Dim CONT As String = C_TYPE.Text.Trim
            Select Case CONT
                ' Lots apply only to Inventory Part and Fixed Asset. K_SCH is enabled only for
                ' Non-Inventory Part, and other non-lot types leave it unchanged.
                Case "Inventory Part", "Fixed Asset"
                    K_LOT.Enabled = True
                    K_SCH.Checked = False
                    K_SCH.Enabled = False
                Case Else
                    K_LOT.Enabled = False
                    K_LOT.Checked = False
                    If C_TYPE.Text.Trim = "Non-Inventory Part" Then
                        K_SCH.Enabled = True
                    End If
            End Select
            ' Only a change made while the combo has focus reaches the database check, so setting
            ' C_TYPE from code stops here.
            If C_TYPE.Focused = False Then Exit Sub
            ' Rows can be added only once the item exists in dorvolio_mt_ite. DGV2 also needs the
            ' Inventory Assembly type.
            If Exist("dorvolio_mt_ite", "var_id", New Object() {"var_id", "=", Me.T_ID.Text.Trim}, New String() {}, False) Then
                If C_TYPE.Text.Trim = "Inventory Assembly" Then
                    Me.DGV2.AllowUserToAddRows = True
                Else
                    Me.DGV2.AllowUserToAddRows = False
                End If
                Me.DGV3.AllowUserToAddRows = True
            Else
                Me.DGV2.AllowUserToAddRows = False
                Me.DGV3.AllowUserToAddRows = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Index 0 is the "all" entry, and CNT is the number of other items, 14 or 11. Both mouse down
    ''' and mouse up run this.
    ''' </summary>
    Sub MouseUpAndDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles C_LIST1.MouseDown, C_LIST1.MouseUp, C_LIST2.MouseDown, C_LIST2.MouseUp
        Dim CNT As Integer
        If sender Is C_LIST1 Then
            CNT = 14
        Else
            CNT = 11
        End If
        ' Clicking the "all" entry copies its check state to items 1 through CNT.
        If sender.SelectedIndex = 0 Then
            If sender.GetItemChecked(0) Then
                For a = 1 To CNT
                    sender.SetItemChecked(a, True)
                Next
            Else
                For a = 1 To CNT
                    sender.SetItemChecked(a, False)
                Next
            End If
        Else
            ' The "all" entry is not counted, so it is checked only when all CNT items are
            ' checked. For example, C_LIST2 with 12 checked gives CheckedCount=11, which equals CNT.
            Dim CheckedCount As Integer = sender.CheckedIndices.Count
            If sender.GetItemChecked(0) Then CheckedCount -= 1
            If CheckedCount = CNT Then
                sender.SetItemChecked(0, True)
            Else
                sender.SetItemChecked(0, False)
            End If
        End If
    End Sub

End Class
