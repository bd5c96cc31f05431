' Supports the item form's copy actions, its record navigation buttons and the lookup dialogs
' opened from grid buttons. Click_Copy_From lets the user pick an item in a DIALOG, points
' ARR_INDEX(3) at it and clicks B_N so Pagination_Click runs with that index set. It then puts
' back or resets the ID and M_SAVE.Tag. Click_Copy_To marks the shown record as new in the same
' way. TC_SelectedIndexChanged rebinds BTN_GRID to the selected tab's grid button, and
' ButtonInGrid_Click chooses a lookup by that button's Tag and writes the picked values into the
' current row.
Imports CustomClass

Partial Public Class MT_ITE
    Inherits System.Windows.Forms.Form

    Public Sub Click_Copy_From()
        Try

            ' The ID on screen is captured before navigation, because loading the picked record
            ' replaces T_ID.Text.
            Dim ID As String = Me.T_ID.Text.Trim

            Dim _Dialog_Info As New DIALOG
            With _Dialog_Info
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                .Pro_Param.Add("")
                .Pro_Param.Add("FALSE")
            End With
            If _Dialog_Info.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim _ROW As DataGridViewRow = _Dialog_Info.dgv.SelectedRows(0)

                ' INDEX_NUM gets the position of the picked item's first-column value; the B_N
                ' click below goes through Pagination_Click, which calls MOVE_N while this index
                ' is set.
                ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", _ROW.Cells(0).Value, "")

                B_N.PerformClick()

                ' If the kept ID already exists as a var_id, the form stays in Save mode under
                ' that ID. For example, if T_ID held "A100" and A100 exists, the copied values
                ' remain under "A100". Otherwise the ID becomes ***NEW*** and the tag is cleared.
                If Exist(
                    "dorvolio_mt_ite",
                    "var_id",
                    {"var_id", "=", ID},
                    {"item", ID}, False) = True Then
                    M_SAVE.Tag = "Save"
                    Me.T_ID.Text = ID
                Else
                    Me.T_ID.Text = "***NEW***"
                    M_SAVE.Tag = ""
                End If

                ' Reset to -1 once the copy is loaded; Click_Copy_To sets the same value.
                ARR_INDEX(3) = -1

                Call MyEnable(True)
                ' Editing is turned on, but delete, attach, copy and key are turned off for the
                ' copied record.
                Call EnableCtrl(False, M_DELETE, M_ATTACH, M_COPY_1, M_KEY)
            End If
            ' Disposal runs whether or not OK was chosen, but it is skipped if an exception jumps
            ' to the Catch.
            _Dialog_Info.Dispose()
            _Dialog_Info = Nothing
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Error, MSG_KEY.Show, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Leaves every field as shown and only marks the record as new, so saving creates another item
    ''' from the current values.
    ''' </summary>
    Public Sub Click_Copy_To()
        Me.T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ARR_INDEX(3) = -1

        Call MyEnable(True)
        Call EnableCtrl(False, M_DELETE, M_ATTACH, M_COPY_1, M_KEY)
    End Sub
    ''' <summary>
    ''' All four navigation buttons share this handler, and each MOVE_ call gets the same table,
    ''' field, order and condition arguments.
    ''' </summary>
    Public Sub Pagination_Click(sender As Object, e As System.EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If (sender Is B_F) Then
                Call MOVE_F(TableName, Field, OrderBy, OFFSET.NO_OFF, Ctr, Cond, 0)
            ElseIf (sender Is B_P) Then
                Call MOVE_P(TableName, Field, OrderBy, OFFSET.NO_OFF, Ctr, Cond, 0)
            ElseIf (sender Is B_N) Then
                Call MOVE_N(TableName, Field, OrderBy, OFFSET.NO_OFF, Ctr, Cond, 0)
            Else
                Call MOVE_L(TableName, Field, OrderBy, OFFSET.NO_OFF, Ctr, Cond, 0)
            End If
            Call MyPagination()

            ' Runs after the move, so the option fields on TP9 load for the record that is now
            ' shown.
            Call LoadOptionFieldValue(Me.TP9, FIELD_FORM.MASTER_TABLE, Me.T_ID.Text.Trim)

        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Error, MSG_KEY.Show, ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Declared WithEvents, so assigning a new button moves the Handles BTN_GRID.Click subscription
    ''' to that button.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    Public Sub TC_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles TC.SelectedIndexChanged
        ' On TP2 to TP4 the grid is the tab's first control; on TP_POS it is DGV_ADDON. Other tabs
        ' leave BTN_GRID unchanged.
        If (TC.SelectedTab Is TP2) Or (TC.SelectedTab Is TP3) Or (TC.SelectedTab Is TP4) Then
            BTN_GRID = TryCast((TC.SelectedTab.Controls(0)), CustomDataGridView).att_Button
        ElseIf TC.SelectedTab Is TP_POS Then
            BTN_GRID = Me.DGV_ADDON.att_Button
        End If

    End Sub
    Public Sub ButtonInGrid_Click(sender As Object, e As System.EventArgs) Handles BTN_GRID.Click
        Try
            ' The grid is taken as the selected tab's first control. EndEdit commits a pending
            ' cell edit so the dialog receives the current value.
            Dim _DGV As CustomDataGridView = TryCast(Me.TC.SelectedTab.Controls(0), CustomDataGridView)
            _DGV.EndEdit()
            Dim _R As DataGridViewRow = _DGV.Rows(_DGV.CurrentCell.RowIndex)

            ' The button's Tag names the column to fill, and it decides which lookup procedure
            ' runs.
            Select Case BTN_GRID.Tag
                Case "Price Code"
                    Dim _Dialog_Info As New DIALOG
                    With _Dialog_Info
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                        .Pro_Param.Add(_R.Cells("Price Code").Value)
                        .Pro_Param.Add("TRUE")
                    End With
                    If _Dialog_Info.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim _ROW As DataGridViewRow = _Dialog_Info.dgv.SelectedRows(0)
                        _R.Cells("Price Code").Value = _ROW.Cells(0).Value
                        ' The first row defaults UOM to the item's own T_UOM and currency to the
                        ' row with tin_default = 1. A later row copies both from the row above it;
                        ' for example, row 3 takes row 2's values.
                        If _R.Index = 0 Then
                            _R.Cells("UOM Code").Value = Me.T_UOM.Text.Trim
                            Dim _DT As DataTable = GetTable("dorvolio_mt_cur", "var_id", Nothing, {"tin_default", "=", 1}, Nothing, Nothing)
                            ' If no currency is flagged as the default, the cell keeps its value.
                            If _DT.Rows.Count > 0 Then
                                _R.Cells("Currency Code").Value = _DT(0)(0)
                            End If
                        Else
                            Dim _RO As DataGridViewRow = _DGV.Rows(_DGV.CurrentCell.RowIndex - 1)
                            _R.Cells("UOM Code").Value = _RO.Cells("UOM Code").Value
                            _R.Cells("Currency Code").Value = _RO.Cells("Currency Code").Value
                        End If
                    End If
                    _Dialog_Info.Dispose()
                    _Dialog_Info = Nothing
                Case "Item ID"
                    Dim _Dialog_Info As New DIALOG
                    With _Dialog_Info
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(_R.Cells("Item ID").Value)
                        .Pro_Param.Add("TRUE")
                    End With
                    If _Dialog_Info.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim _ROW As DataGridViewRow = _Dialog_Info.dgv.SelectedRows(0)
                        _R.Cells("Item ID").Value = _ROW.Cells(0).Value
                        _R.Cells("Item Name").Value = _ROW.Cells(1).Value
                        ' The component's own UOM comes from the dialog's "Uom Id" column.
                        _R.Cells("UOM Code").Value = _ROW.Cells("Uom Id").Value
                        ' The assembly UOM follows the same rule: the item's T_UOM for the first
                        ' row, otherwise the previous row's value.
                        If _R.Index = 0 Then
                            _R.Cells("Assembly UOM Code").Value = Me.T_UOM.Text.Trim
                        Else
                            Dim _RO As DataGridViewRow = _DGV.Rows(_DGV.CurrentCell.RowIndex - 1)
                            _R.Cells("Assembly UOM Code").Value = _RO.Cells("Assembly UOM Code").Value
                        End If
                    End If
                    _Dialog_Info.Dispose()
                    _Dialog_Info = Nothing
                Case "Assembly UOM Code"
                    Dim _Dialog_Info As New DIALOG
                    With _Dialog_Info
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        .Pro_Param.Add(_R.Cells("Assembly UOM Code").Value)
                        ' The lookup is limited by this item's ID, passed as the second parameter.
                        .Pro_Param.Add(Me.T_ID.Text.Trim)
                    End With
                    If _Dialog_Info.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim _ROW As DataGridViewRow = _Dialog_Info.dgv.SelectedRows(0)
                        _R.Cells("Assembly UOM Code").Value = _ROW.Cells(0).Value
                    End If
                    _Dialog_Info.Dispose()
                    _Dialog_Info = Nothing
                Case "UOM Code"
                    Dim _Dialog_Info As New DIALOG
                    With _Dialog_Info
                        ' The current value is added first, then the procedure and second
                        ' parameter depend on the tab. TP2 searches all UOMs, TP3 the row's item,
                        ' and TP4 this item. On any other tab no procedure name is set.
                        .Pro_Param.Add(_R.Cells("UOM Code").Value)
                        If Me.TC.SelectedTab Is TP2 Then
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_UOM"
                            .Pro_Param.Add("TRUE")
                        ElseIf Me.TC.SelectedTab Is TP3 Then
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            .Pro_Param.Add(_R.Cells("Item ID").Value())
                        ElseIf Me.TC.SelectedTab Is TP4 Then
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            .Pro_Param.Add(Me.T_ID.Text.Trim)
                        End If
                    End With
                    If _Dialog_Info.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim _ROW As DataGridViewRow = _Dialog_Info.dgv.SelectedRows(0)
                        _R.Cells("UOM Code").Value = _ROW.Cells(0).Value
                    End If
                    _Dialog_Info.Dispose()
                    _Dialog_Info = Nothing
                Case "Currency Code"
                    Dim _Dialog_Info As New DIALOG
                    With _Dialog_Info
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                        .Pro_Param.Add(_R.Cells("Currency Code").Value)
                        .Pro_Param.Add("TRUE")

                    End With
                    If _Dialog_Info.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim _ROW As DataGridViewRow = _Dialog_Info.dgv.SelectedRows(0)
                        _R.Cells("Currency Code").Value = _ROW.Cells(0).Value
                    End If
                    _Dialog_Info.Dispose()
                    _Dialog_Info = Nothing
                Case "Add On Group Id"
                    Dim _Dialog_Info As New DIALOG
                    With _Dialog_Info
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_GRO_ADDON"
                        ' The add-on group list is filtered by the item group in T_ITE_GRO.
                        .Pro_Param.Add(T_ITE_GRO.Text.Trim)
                        .Pro_Param.Add("TRUE")

                    End With
                    If _Dialog_Info.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' A new row is added and _R is repointed at DGV_ADDON's current row, so
                        ' the picked group fills that row instead of the row the button was
                        ' clicked from.
                        Call DGV_ADDON.Auto_NewRow()
                        Dim _ROW As DataGridViewRow = _Dialog_Info.dgv.SelectedRows(0)
                        _R = DGV_ADDON.Rows(DGV_ADDON.CurrentCell.RowIndex)
                        _R.Cells("Add On Group Id").Value = _ROW.Cells(0).Value
                        _R.Cells("Add On Group Name").Value = _ROW.Cells(1).Value
                    End If
                    _Dialog_Info.Dispose()
                    _Dialog_Info = Nothing
            End Select
            ' Focus goes back to the grid after each lookup, whether or not it was confirmed.
            _DGV.Focus()
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Error, MSG_KEY.Show, ex.Message)
        End Try
    End Sub

End Class
