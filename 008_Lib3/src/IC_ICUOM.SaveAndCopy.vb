' Implements the toolbar actions of the inventory UOM conversion form (new, save, soft delete,
' preview, copy from and copy to) and the lookups that fill grid cells from the location and item
' forms. M_SAVE.Tag holds the mode: an empty string means an unsaved record, and any other value
' means editing a stored one. ARR_INDEX(25) holds the record position; after a save, delete or
' copy it is set and B_N.PerformClick() reloads the form from it, while -1 marks an unsaved
' record. Permission checks return True to deny and end each action before any change.
Imports CustomClass.CustomModule
Partial Public Class IC_ICUOM
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_GRID As System.Windows.Forms.Button

    Public Sub MyAddNewLocation(ByVal rr As DataGridViewRow)
        ' A True result from MyPermission means access is denied, so the sub ends before the
        ' location form opens.
        If (MyPermission(FrmRep.Lib3, Permission.Permission, "MT_LOC")) Then Exit Sub
        Dim _FORM As New MT.MT_LOC
        With _FORM
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                ' Inside the With block, .DGV is the location form's grid while the bare DGV below
                ' is this form's grid. Only an active location (tin_inactive null or 0) matching
                ' the dialog's current first cell is accepted.
                Dim R As Data.DataTable = GetTable("dorvolio_mt_loc", "var_id", Nothing, New Object() {"var_id", "=", .DGV.Rows(.DGV.CurrentCell.RowIndex).Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If R.Rows.Count > 0 Then
                    ' The value goes into whichever column of rr is current in this form's grid.
                    rr.Cells(DGV.CurrentCell.ColumnIndex).Value = R(0)(0)
                End If
            End If
        End With
        _FORM.Dispose()
    End Sub
    ''' <summary>
    ''' With P1 True, a new item is created and its id, name and defaults fill the From or To side
    ''' of rr. With P1 False, the item form opens on an existing item so the user can pick one of
    ''' its UOMs for the current cell.
    ''' </summary>
    Public Sub MyAddNewItem(ByVal P1 As Boolean, ByVal rr As DataGridViewRow)
        If (MyPermission(FrmRep.Lib3, Permission.Permission, "MT_ITE")) Then Exit Sub
        Using _FORM As New MT.MT_ITE

        With _FORM
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            ' The From item is used unless the cell being edited is "To Uom Id".
            Dim _ITE_ID As String = NullOK(rr.Cells("From Item Id").Value)

            If Me.DGV.Columns(DGV.CurrentCell.ColumnIndex).Name = "To Uom Id" Then
                _ITE_ID = NullOK(rr.Cells("To Item Id").Value)
            End If

            If P1 = False Then
                ' Leaving through Exit Sub inside the Using block still disposes the item form.
                If Not Exist("dorvolio_mt_ite T1", "T1.var_id", New Object() {"T1.var_id", "=", _ITE_ID, "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0}, New String() {"item"}, False) Then
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Not_Have, "Item")
                    Exit Sub
                End If
                .TC.SelectedTab = .TP2
                ' Slot 3 of the shared ARR_INDEX array gets the item's index before the dialog is
                ' shown.
                ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", _ITE_ID)
            End If
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then

                If P1 = True Then
                    ' The new item's id comes from the dialog's T_ID box and must be active to be
                    ' used.
                    Dim R As Data.DataTable = GetTable("dorvolio_mt_ite T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", Nothing, New Object() {"T1.var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0})
                    If R.Rows.Count > 0 Then
                        If Me.DGV.Columns(DGV.CurrentCell.ColumnIndex).Name = "From Item Id" Then
                            rr.Cells("From Item Id").Value = R(0)(0)
                            rr.Cells("From Item Name").Value = R(0)(1)

                            'UOM
                            Dim LISTUOM As List(Of Object) = MyDefUomAndPrice(rr.Cells("From Item Id").Value, "")
                            ' The first entry returned by MyDefUomAndPrice is taken as the default
                            ' UOM.
                            rr.Cells("From Uom Id").Value = LISTUOM(0)
                            'location
                            If rr.Index = 0 Then
                                ' On the first row, Class Id defaults to the header's class and
                                ' Conversion Type to "Big To Small". Later rows copy blanks from
                                ' the row above the current cell. Cells that already hold a value
                                ' are kept.
                                If NullOK(rr.Cells("Class Id").Value) = "" Then
                                    rr.Cells("Class Id").Value = Me.T_CLA.Text.Trim
                                End If
                                If NullOK(rr.Cells("Conversion Type").Value) = "" Then
                                    rr.Cells("Conversion Type").Value = "Big To Small"
                                End If

                            Else
                                Dim r1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                If NullOK(rr.Cells("Conversion Type").Value) = "" Then
                                    rr.Cells("Conversion Type").Value = r1.Cells("Conversion Type").Value
                                End If
                                If NullOK(rr.Cells("From Location Id").Value) = "" Then
                                    rr.Cells("From Location Id").Value = r1.Cells("From Location Id").Value
                                End If

                                If NullOK(rr.Cells("Class Id").Value) = "" Then
                                    rr.Cells("Class Id").Value = r1.Cells("Class Id").Value
                                End If
                            End If

                            ' A factor that converts to 0, including an empty cell, becomes 1. For
                            ' example, a blank factor ends as 1 and a factor of 12 is kept.
                            If ToDouble(rr.Cells("Conversion Factor").Value, P_DEC_QTY_FUN) = 0 Then
                                rr.Cells("Conversion Factor").Value = 1
                            End If

                        Else
                            rr.Cells("To Item Id").Value = R(0)(0)
                            rr.Cells("To Item Name").Value = R(0)(1)
                            'UOM
                            Dim LISTUOM As List(Of Object) = MyDefUomAndPrice(rr.Cells("To Item Id").Value, "")
                            rr.Cells("To Uom Id").Value = LISTUOM(0)
                            ' On the first row, a blank To Location copies the same row's From
                            ' Location. On later rows it copies the To Location of the row above.
                            If rr.Index = 0 Then
                                If NullOK(rr.Cells("To Location Id").Value) = "" Then
                                    rr.Cells("To Location Id").Value = rr.Cells("From Location Id").Value
                                End If
                            Else
                                Dim r1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                If NullOK(rr.Cells("To Location Id").Value) = "" Then
                                    rr.Cells("To Location Id").Value = r1.Cells("To Location Id").Value
                                End If
                            End If
                        End If
                    End If
                Else
                    If Not IsNothing(.DGV1.CurrentCell) Then
                        With .DGV1.Rows(.DGV1.CurrentCell.RowIndex)

                            ' The UOM picked in the item form's DGV1 is written back only if that
                            ' item and UOM pair exists in dorvolio_mt_ite_uom.
                            Dim _DT As Data.DataTable = GetTable("dorvolio_mt_ite_uom", "var_uomid", Nothing, New Object() {"var_id", "=", _ITE_ID, "AND", "var_uomid", "=", .Cells(0).Value})
                            If _DT.Rows.Count > 0 Then
                                rr.Cells(DGV.CurrentCell.ColumnIndex).Value = _DT(0)(0)
                            End If

                        End With
                    End If
                End If
            End If
        End With
        End Using
    End Sub
    ''' <summary>
    ''' The first call toggles the header input controls and the second toggles the menu items.
    ''' Click_New and the copy actions later switch some menu items off again.
    ''' </summary>
    Public Sub Enable(ByVal Enable As Boolean)

        EnableCtrl(Enable, C_TYPE, D_DATE, T_REF, T_REM, T_CLA, B_CLA)


        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ATTACH, Me.M_ACTION, Me.M_ACTION_1, Me.M_ACTION_2, Me.M_VIEW)

    End Sub
    Public Sub Clear()
        ' Besides clearing the header and grid, the location and quantity-on-hand labels are reset
        ' and the currency returns to the default P_DEF_CUR.
        ClearCtrl(New Control() {D_DATE, L_STATUS, T_REF, T_REM, T_CLA, T_CLA_NAME, DGV}, True)
        T_LOC.Text = "Location"
        T_LOC_ALL.Text = "All Locations"
        T_CUR.Text = P_DEF_CUR
        T_QOH.Text = 0
        T_QOH_ALL.Text = 0
    End Sub
    Public Sub Click_New()


        Enable(True)
        Clear()
        C_TYPE.SelectedIndex = 0
        ' The "***NEW***" text, together with the empty M_SAVE.Tag, sends Click_Save down the
        ' insert path.
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing

        BTN_GRID.Visible = False


        ' -1 marks that no stored record is loaded.
        ARR_INDEX(25) = -1


        ' Actions that need a stored record stay off until the first save.
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ACTION, M_ATTACH, M_VIEW)

    End Sub
    Public Sub Click_Save()
        Try
            If M_SAVE.Tag = "" Then
                ' New records need New permission and stored ones need Edit permission, both
                ' checked against the upper-cased form name.
                If MyPermission(FrmRep.Lib3, Permission.New_, UCase(Me.Name)) Then Exit Sub
            Else
                If MyPermission(FrmRep.Lib3, Permission.Edit, UCase(Me.Name)) Then Exit Sub
            End If
            If Permission_Save(Me.C_TYPE.Text.Trim, "SAVE") Then Exit Sub
            '---------------------------------------------------------------------------------------
            Dim _ID_MODULE As String = Nothing
            If M_SAVE.Tag = "" Then
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    ' While the id is still "***NEW***", GetFunction is first called with P2 = 0
                    ' and the result is checked for an existing record. Only then is it called
                    ' with P2 = 1 to get the id that is saved.
                    _ID_MODULE = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "IC-ICUOM", "P2", 0)
                    If Exist("dorvolio_ic_icuom", "var_id", New Object() {"var_id", "=", _ID_MODULE}, New String() {"inventory UOM conversion", _ID_MODULE}, True) Then Exit Sub
                    _ID_MODULE = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "IC-ICUOM", "P2", 1)
                Else

                    ' A typed id is used as given, but it must not already exist.
                    _ID_MODULE = T_ID.Text.Trim

                    If Exist("dorvolio_ic_icuom", "var_id", New Object() {"var_id", "=", _ID_MODULE}, New String() {"inventory UOM conversion", _ID_MODULE}, True) Then Exit Sub
                End If
            Else
                _ID_MODULE = T_ID.Text.Trim
                ' An edit is allowed only while the stored record's status is "Open".
                If Not Exist("dorvolio_ic_icuom", "var_id", New Object() {"var_id", "=", _ID_MODULE, "AND", "var_status", "=", "Open"}, New String() {}, False) Then
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Not_Have, "Inventory UOM Conversion")
                    Exit Sub
                End If
            End If
            ' R1 carries creator fields for an insert and R2 carries modifier fields for an
            ' update. Both set dat_date to the picked date plus the current time of day.
            Dim R1 As Object() = {"var_id", _ID_MODULE, "var_type", C_TYPE.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_cur", T_CUR.Text.Trim, "var_create", UID, "dat_create", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay)}
            Dim R2 As Object() = {"var_type", C_TYPE.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_cur", T_CUR.Text.Trim, "var_modify", UID, "dat_modify", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay)}

            If M_SAVE.Tag = "" Then
                ' Insert_Detail runs before the header row is written, on both the insert and the
                ' update path.
                Insert_Detail(_ID_MODULE)
                InsertTable("dorvolio_ic_icuom", R1)
                L_STATUS.Text = "Open"
                M_SAVE.Tag = "SAVE"
                T_ID.Text = _ID_MODULE
                MyLog(ModuleType.IC_ICUOM, ActionType.Save, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Save, New String() {"inventory uom conversion", _ID_MODULE})
            Else
                Insert_Detail(_ID_MODULE)
                UpdateTable("dorvolio_ic_icuom", New Object() {"var_id", "=", _ID_MODULE}, R2)
                MyLog(ModuleType.IC_ICUOM, ActionType.Edit, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Edit, New String() {"inventory uom conversion", _ID_MODULE})
            End If
            ' Reloading through B_N refreshes the form from the stored record, so the display
            ' matches what was saved.
            ARR_INDEX(25) = INDEX_NUM("dorvolio_ic_icuom", _ID_MODULE)
            B_N.PerformClick()
        Catch ex As Exception
            ' Any exception is shown as a save-error message and not passed on.
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Error_Save, ex.Message)
        End Try

    End Sub
    Public Sub Click_Delete()

        Try

            If MyPermission(FrmRep.Lib3, Permission.Delete, UCase(Me.Name)) Then Exit Sub

            ' Only an "Open" record can be deleted, and nothing happens otherwise. The delete is
            ' soft: after the user confirms, var_status becomes "Deleted" and the row stays in the
            ' table.
            If Exist("dorvolio_ic_icuom", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                If Not Loading_Message(MSG_TYPE.Question, MSG_KEY.Sure_Delete, New String() {"inventory uom conversion", T_ID.Text.Trim}) Then Exit Sub
                UpdateTable("dorvolio_ic_icuom", New Object() {"var_id", "=", T_ID.Text.Trim}, New Object() {"var_status", "Deleted"})
                MyLog(ModuleType.IC_ICUOM, ActionType.Delete, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Delete, New String() {"inventory uom conversion", T_ID.Text.Trim})
                ARR_INDEX(25) = INDEX_NUM("dorvolio_ic_icuom", T_ID.Text.Trim)
                B_N.PerformClick()

            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Error_Save, ex.Message)
        End Try

    End Sub
    Public Sub Click_Preview()
        If MyPermission(FrmRep.Lib3, Permission.Preview, UCase(Me.Name)) Then Exit Sub
        Dim _FORM As New Rep1.RPT_TF
        With _FORM
            .Text = "Inventory UOM Conversion"
            ' The report receives the record id and the module code as its two parameters.
            .Param.Add(T_ID.Text.Trim)
            .Param.Add("IC-ICUOM")
            .ShowDialog()
        End With
    End Sub
    Public Sub Click_Copy_From()
        ' The id shown before copying is kept so the form can return to it after loading the
        ' chosen record.
        Dim _ID As String = T_ID.Text.Trim
        Dim _DIALOG As New CustomClass.DIALOG
        With _DIALOG
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_ICUOM"
            .Pro_Param.Add("")
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                With .dgv.SelectedRows(0)
                    ' The chosen record is loaded through the same ARR_INDEX(25) and B_N path used
                    ' after a save.
                    ARR_INDEX(25) = INDEX_NUM("dorvolio_ic_icuom", .Cells(0).Value)
                    B_N.PerformClick()
                End With
                ' If the earlier id is a stored record, the form returns to edit mode on it, so
                ' saving overwrites that record with the copied contents. Otherwise the form
                ' becomes a new, unsaved record.
                If Exist("dorvolio_ic_icuom", "var_id", New Object() {"var_id", "=", _ID}, New String() {"inventory uom conversion", _ID}, False) Then
                    M_SAVE.Tag = "Save"
                    T_ID.Text = _ID
                Else
                    T_ID.Text = "***NEW***"
                    M_SAVE.Tag = ""
                End If
                ClearCtrl(New Control() {L_STATUS}, True)
                ' Status and position are cleared whichever way it went, so the copied data reads
                ' as not yet saved.
                ARR_INDEX(25) = -1

                Enable(True)
                EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, Me.M_ACTION_1, Me.M_ACTION_2)
            End If
        End With
        _DIALOG.Dispose()
    End Sub
    Public Sub Click_Copy_To()
        ' The loaded contents stay in place but become a new record that gets a fresh id on the
        ' next save.
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""

        ClearCtrl(New Control() {L_STATUS}, True)
        ARR_INDEX(25) = -1

        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, Me.M_ACTION_1, Me.M_ACTION_2)
    End Sub

End Class
