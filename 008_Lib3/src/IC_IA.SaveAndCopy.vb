' Handles the inventory adjustment form's line entry, header save, soft delete, report preview and
' copying. Lines get values through master-data dialogs for locations and items, and new rows are
' filled with defaults from the header or from earlier rows. The form's state is shared across
' three values: M_SAVE.Tag (empty for a document not yet stored), T_ID.Text ("***NEW***" before an
' id is assigned) and ARR_INDEX(OFFSET.IC_IA) (-1 when no stored record is loaded). Each action
' checks MyPermission first and stops when it returns True. Save and delete set ARR_INDEX before
' clicking B_N.
#Region "Imports"
Imports CustomClass
Imports CustomClass.CustomModule
#End Region

Partial Public Class IC_IA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so handlers can attach with Handles; the only use here is hiding it in
    ''' Click_New.
    ''' </summary>
    Private WithEvents BTN_GRID As Button

#Region "Add New"

    ''' <summary>
    ''' The dialog's current row supplies the new location's id. It is checked again against active
    ''' rows before being written into rr, in the column of this form's current cell rather than a
    ''' named column.
    ''' </summary>
    Public Sub MyAddNewLocation(rr As DataGridViewRow)
        If MyPermission(CustomClass.CustomModule.FrmRep.FRM_REP, CustomClass.CustomModule.Permission.VIEW, "MT_LOC") Then Exit Sub

        Using T As New MT.MT_LOC
        With T
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' Clicking M_NEW before ShowDialog opens the dialog in its new-record state.
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim Row As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                ' COALESCE treats a null tin_inactive as active, so an inactive or missing
                ' location leaves the cell unchanged.
                Dim MyTable As DataTable = GetTable("dorvolio_mt_loc", "var_id", Nothing, _
                                                    New Object() {"var_id", "=", Row.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, _
                                                    Nothing, Nothing)
                If MyTable.Rows.Count > 0 Then rr.Cells(DGV.CurrentCell.ColumnIndex).Value = MyTable.AsEnumerable.ElementAtOrDefault(0)(0)
            End If
        End With
        End Using
    End Sub

    ''' <summary>
    ''' P1 True creates a new item and fills the whole line from it. P1 False opens the line's
    ''' existing item on TP2 so only its unit can be picked.
    ''' </summary>
    Public Sub MyAddNewItem(P1 As Boolean, rr As DataGridViewRow)
        If MyPermission(CustomClass.CustomModule.FrmRep.FRM_REP, CustomClass.CustomModule.Permission.VIEW, "MT_ITE") Then Exit Sub

        Using T As New MT.MT_ITE
        With T
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If Not P1 Then
                ' With P1 False, the line's item must exist and be active; otherwise a
                ' NOT_EDITABLE message is shown and the Using block still disposes the dialog.
                If Not Exist("dorvolio_mt_ite T1", "T1.var_id", _
                             New Object() {"T1.var_id", "=", NullOK(rr.Cells("Item Id").Value), "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0}, _
                             New String() {"item"}, False) Then
                    Loading_Message(MSG_TYPE.INFO, MSG_KEY.NOT_EDITABLE, "Item")
                    Exit Sub
                End If
                .TC.SelectedTab = .TP2
                ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", NullOK(rr.Cells("Item Id").Value), "")
            End If

            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                If P1 Then
                    ' The new item's id is read from the dialog's T_ID and accepted only if it is
                    ' active.
                    Dim MyTable As DataTable = GetTable("dorvolio_mt_ite T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", Nothing, _
                                                        New Object() {"T1.var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0}, _
                                                        Nothing, Nothing)
                    If MyTable.Rows.Count > 0 Then
                        rr.Cells("Item Id").Value = MyTable.AsEnumerable.ElementAtOrDefault(0)(0)
                        rr.Cells("Item Name").Value = MyTable.AsEnumerable.ElementAtOrDefault(0)(1)

                        ' Only the first element of MyDefUomAndPrice's result, the unit, is used
                        ' here.
                        Dim MyDef As List(Of Object) = MyDefUomAndPrice(CStr(rr.Cells("Item Id").Value), "")
                        rr.Cells("Uom Id").Value = MyDef(0)

                        ' BatchLoc's result is read by position: element 0 is the batch, element 1
                        ' the location.
                        Dim MyBatchLoc As String() = BatchLoc(CStr(rr.Cells("Item Id").Value))
                        rr.Cells("Batch No").Value = MyBatchLoc(0)
                        rr.Cells("Location Id").Value = MyBatchLoc(1)

                        ' The first row defaults its class to the header's T_CLA. Later rows copy
                        ' the class of the row above the grid's current cell, so rr is expected to
                        ' be that current row.
                        If rr.Index = 0 Then
                            If NullOK(rr.Cells("Class Id").Value) = "" Then rr.Cells("Class Id").Value = T_CLA.Text.Trim
                        Else
                            Dim PrevRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                            If NullOK(rr.Cells("Class Id").Value) = "" Then rr.Cells("Class Id").Value = PrevRow.Cells("Class Id").Value

                            ' The location is copied from the last row passing IsLocationRow only
                            ' when BatchLoc gave neither batch nor location. For example, if both
                            ' came back empty and that row holds "L1", rr gets "L1".
                            Dim LastRow As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow).Where(AddressOf IsLocationRow).LastOrDefault
                            If NullOK(rr.Cells("Location Id").Value) = "" And NullOK(rr.Cells("Batch No").Value) = "" And Not IsNothing(LastRow) Then rr.Cells("Location Id").Value = LastRow.Cells("Location Id").Value
                        End If
                    End If
                Else
                    ' If the unit grid has no current cell, the line keeps its unit.
                    If Not IsNothing(.DGV1.CurrentCell) Then
                        Dim Row As DataGridViewRow = .DGV1.Rows(.DGV1.CurrentCell.RowIndex)
                        Dim MyTable As DataTable = GetTable("dorvolio_mt_ite_uom", "var_uomid", Nothing, _
                                                            New Object() {"var_id", "=", NullOK(rr.Cells("Item Id").Value), "AND", "var_uomid", "=", Row.Cells(0).Value}, _
                                                            Nothing, Nothing)
                        ' The unit is set only if it belongs to the line's item in dorvolio_mt_ite_uom.
                        If MyTable.Rows.Count > 0 Then rr.Cells("Uom Id").Value = MyTable.AsEnumerable.ElementAtOrDefault(0)(0)
                    End If
                End If
            End If
        End With
        End Using
    End Sub

#End Region

#Region "Enable / Clear / New"

    ''' <summary>
    ''' Header inputs and menu items are switched together by the same flag.
    ''' </summary>
    Public Sub Enable(Enable As Boolean)
        EnableCtrl(Enable, C_TYPE, D_DATE, T_REF, T_REM, T_CLA, B_CLA)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW)
    End Sub

    Public Sub Clear()
        ' T_CUR and the quantity boxes are not in this list; they are reset to fixed defaults
        ' below instead.
        ClearCtrl(New Control() {D_DATE, L_STATUS, T_REF, T_REM, T_CLA, T_CLA_NAME, DGV}, True)
        T_LOC.Text = "Location"
        T_LOC_ALL.Text = "All Locations"
        T_CUR.Text = P_DEF_CUR
        T_QOH.Text = 0
        T_QOH_ALL.Text = 0
    End Sub

    ''' <summary>
    ''' Enable comes before Clear, then the state values are reset. M_SAVE and the copy items stay
    ''' enabled, but actions that need a stored document are disabled.
    ''' </summary>
    Public Sub Click_New()
        Enable(True)
        Clear()
        C_TYPE.SelectedIndex = 0
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False
        ARR_INDEX(OFFSET.IC_IA) = -1
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ACTION, M_ACTION_1, M_ACTION_2, M_ATTACH, M_VIEW)
    End Sub

#End Region

#Region "Save"

    Public Sub Click_Save()
        Try
            ' An empty M_SAVE.Tag means a document not yet in dorvolio_ic_ia; any non-empty value
            ' ("SAVE" or "Save") means an existing one, because only emptiness is tested.
            If M_SAVE.Tag = "" Then
                ' Permissions are checked against the form's Name in upper case, with NEW_ for
                ' inserts and EDIT for updates.
                If MyPermission(CustomClass.CustomModule.FrmRep.FRM_REP, CustomClass.CustomModule.Permission.NEW_, UCase(Name)) Then Exit Sub
            Else
                If MyPermission(CustomClass.CustomModule.FrmRep.FRM_REP, CustomClass.CustomModule.Permission.EDIT, UCase(Name)) Then Exit Sub
            End If

            ' A True result from Permission_Save for the selected type stops the save before any
            ' id is chosen.
            If Permission_Save(C_TYPE.Text.Trim, "SAVE") Then Exit Sub

            Dim MyVarId As String = Nothing
            If M_SAVE.Tag = "" Then
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    ' The first id is only checked against dorvolio_ic_ia and exits if already taken;
                    ' the id actually saved comes from the second call with P2 = 1, so the two
                    ' calls must stay in this order.
                    MyVarId = CStr(GetFunction("DORVOLIO_FUN_PREFIX", "P1", "IC-IA", "P2", 0))
                    'check
                    If Exist("dorvolio_ic_ia", "var_id", New Object() {"var_id", "=", MyVarId}, New String() {"inventory adjustment", MyVarId}, True) Then Exit Sub
                    MyVarId = CStr(GetFunction("DORVOLIO_FUN_PREFIX", "P1", "IC-IA", "P2", 1))
                Else
                    ' A typed id is used as entered but must not already exist.
                    MyVarId = T_ID.Text.Trim
                    If Exist("dorvolio_ic_ia", "var_id", New Object() {"var_id", "=", MyVarId}, New String() {"inventory adjustment", MyVarId}, True) Then Exit Sub
                End If
            Else
                MyVarId = T_ID.Text.Trim
                ' An existing document can be saved only while its status is Open; a Deleted or
                ' other status shows NOT_EDITABLE.
                If Not Exist("dorvolio_ic_ia", "var_id", New Object() {"var_id", "=", MyVarId, "AND", "var_status", "=", "Open"}, New String() {}, False) Then
                    Loading_Message(MSG_TYPE.INFO, MSG_KEY.NOT_EDITABLE, "Inventory Adjustment")
                    Exit Sub
                End If
            End If

            If M_SAVE.Tag = "" Then
                ' Details are written before the header, with the same id. If they throw, the
                ' catch shows the message and the header row is not written.
                Insert_Detail(MyVarId)

                ' dat_date combines the date part of D_DATE with the current time of day.
                InsertTable("dorvolio_ic_ia", "var_id", MyVarId, _
                                "var_type", C_TYPE.Text.Trim, _
                                "var_ref", T_REF.Text.Trim, _
                                "var_desc", T_REM.Text.Trim, _
                                "var_claid", T_CLA.Text.Trim, _
                                "var_cur", T_CUR.Text.Trim, _
                                "var_create", UID, _
                                "dat_create", Now, _
                                "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay))

                ' Only the label is set to Open here; this insert does not set var_status.
                L_STATUS.Text = "Open"

                'Success Insert
                M_SAVE.Tag = "SAVE"
                ' Once the generated id replaces ***NEW*** and the Tag is set, the next save takes
                ' the update path.
                T_ID.Text = MyVarId
                MyLog(ModuleType.STK_I, ActionType.INSERT, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.SUCCESS, MSG_KEY.INSERT, "inventory adjustment", MyVarId)
            Else
                Insert_Detail(MyVarId)

                UpdateTable("dorvolio_ic_ia", New Object() {"var_id", "=", MyVarId}, _
                                    New Object() {"var_type", C_TYPE.Text.Trim, _
                                                 "var_ref", T_REF.Text.Trim, _
                                                 "var_desc", T_REM.Text.Trim, _
                                                 "var_claid", T_CLA.Text.Trim, _
                                                 "var_cur", T_CUR.Text.Trim, _
                                                 "var_modify", UID, _
                                                 "dat_modify", Now, _
                                                 "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay)})


                'Success Update
                MyLog(ModuleType.STK_I, ActionType.UPDATE, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.SUCCESS, MSG_KEY.UPDATE, "inventory adjustment", MyVarId)
            End If

            ' ARR_INDEX(OFFSET.IC_IA) must hold the saved document's index before B_N is clicked.
            ARR_INDEX(OFFSET.IC_IA) = INDEX_NUM("dorvolio_ic_ia", MyVarId, "")

            B_N.PerformClick()
        Catch ex As Exception
            ' Any exception is shown as a message; writes done before the failure are not undone
            ' here.
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.OTHER, ex.Message)
        End Try
    End Sub

#End Region

#Region "Delete"

    ''' <summary>
    ''' Deletion only sets var_status to Deleted. Documents that are not Open, or whose confirmation
    ''' is declined, are left without any message.
    ''' </summary>
    Public Sub Click_Delete()
        Try
            If MyPermission(CustomClass.CustomModule.FrmRep.FRM_REP, CustomClass.CustomModule.Permission.DELETE, UCase(Name)) Then Exit Sub

            'check status
            If Exist("dorvolio_ic_ia", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                If Loading_Message(MSG_TYPE.ASK, MSG_KEY.CONFIRM_DELETE, "inventory adjustment", T_ID.Text.Trim) Then
                    UpdateTable("dorvolio_ic_ia", New Object() {"var_id", "=", T_ID.Text.Trim}, _
                                        New Object() {"var_status", "Deleted"})
                    MyLog(ModuleType.STK_I, ActionType.DELETE, T_ID.Text.Trim)
                    'success delete
                    Loading_Message(MSG_TYPE.SUCCESS, MSG_KEY.DELETE, "inventory adjustment", T_ID.Text.Trim)
                    ' The index is looked up again for the same id after its status changes, and
                    ' then B_N is clicked.
                    ARR_INDEX(OFFSET.IC_IA) = INDEX_NUM("dorvolio_ic_ia", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.OTHER, ex.Message)
        End Try
    End Sub

#End Region

#Region "Preview"

    ''' <summary>
    ''' RPT_TF receives the id and then "IC-IA" in that order; the dialog is not wrapped in Using.
    ''' </summary>
    Public Sub Click_Preview()
        If MyPermission(CustomClass.CustomModule.FrmRep.FRM_REP, CustomClass.CustomModule.Permission.VIEW, UCase(Name)) Then Exit Sub

        Dim T As New Rep1.RPT_TF
        With T
            .Text = "Inventory Adjustment"
            .Param.Add(T_ID.Text.Trim)
            .Param.Add("IC-IA")
            .ShowDialog()
        End With
    End Sub

#End Region

#Region "Copy Dialog"

    ''' <summary>
    ''' The chosen document is loaded through ARR_INDEX and B_N, then the form's own identity is
    ''' restored. If the previous id exists, the Tag is set to "Save" so the next save overwrites
    ''' that document with the copied contents; otherwise the form becomes a new document.
    ''' </summary>
    Public Sub Click_Copy_From()
        Dim CurrentId As String = T_ID.Text.Trim
        Using T As New DIALOG
        With T
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_IA"
            .Pro_Param.Add("")
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The first cell of the first selected row is taken as the source document's id.
                Dim Row As DataGridViewRow = .dgv.SelectedRows(0)

                ARR_INDEX(OFFSET.IC_IA) = INDEX_NUM("dorvolio_ic_ia", CStr(Row.Cells(0).Value), "")
                B_N.PerformClick()
                'check
                If Exist("dorvolio_ic_ia", "var_id", New Object() {"var_id", "=", CurrentId}, New String() {"inventory adjustment", CurrentId}, False) Then
                    M_SAVE.Tag = "Save"
                    T_ID.Text = CurrentId
                Else
                    T_ID.Text = "***NEW***"
                    M_SAVE.Tag = ""
                End If
                ' Clearing the status and setting the index to -1 detach the form from the loaded
                ' source, so delete, print and the actions stay disabled until a save.
                ClearCtrl(New Control() {L_STATUS}, True)
                ARR_INDEX(OFFSET.IC_IA) = -1
                Enable(True)
                EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2)
            End If
        End With
        End Using
    End Sub

    ''' <summary>
    ''' Keeps the loaded contents but turns them into an unsaved new document, so the next save
    ''' inserts under a fresh generated id.
    ''' </summary>
    Public Sub Click_Copy_To()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ClearCtrl(New Control() {L_STATUS}, True)
        ARR_INDEX(OFFSET.IC_IA) = -1
        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2)
    End Sub

#End Region

End Class
