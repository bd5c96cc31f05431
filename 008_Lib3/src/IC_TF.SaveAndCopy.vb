' Holds the record actions of the inventory transfer form: new, save, soft delete, preview and
' copy, plus helpers that open the item and location forms to fill a grid row. M_SAVE.Tag carries
' the mode: empty means the next save inserts, and any other value means it updates the existing
' record. Save, delete and copy-from put a record index into ARR_INDEX(OFFSET.IC_TF) and then
' click B_N, so its handler runs with that index in place. New and the copy actions set the index
' to -1 and turn off the buttons that need a stored record.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class IC_TF
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_GRID As Button

    ''' <summary>
    ''' Stops when MyPermission returns True. On a Yes result it takes the first cell of the row
    ''' selected in the location form and keeps it only if it matches an active location. The value
    ''' goes into rr at the column of this form's current cell, not at a fixed column.
    ''' </summary>
    Sub MyAddNewLocation(rr As DataGridViewRow)
        If MyPermission(FrmRep.REP, Permission.VIEW, "MT_LOC") = True Then Exit Sub
        Dim FRM As New MT.MT_LOC
        With FRM
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If FRM.ShowDialog = DialogResult.Yes Then
                Dim nRow As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim dt As DataTable = GetTable(TBL:="dorvolio_mt_loc", FLD:="var_id", WHERE:={"var_id", "=", nRow.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If dt.Rows.Count > 0 Then
                    rr.Cells(Me.DGV.CurrentCell.ColumnIndex).Value = dt(0)(0)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' P1 True opens the item form in new mode and copies the created item into rr. P1 False opens
    ''' the item already in rr so a unit of measure can be picked for it.
    ''' </summary>
    Sub MyAddNewItem(P1 As Boolean, rr As DataGridViewRow)
        If MyPermission(FrmRep.REP, Permission.VIEW, "MT_ITE") = True Then Exit Sub
        Dim FRM As New MT.MT_ITE
        With FRM
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If P1 = False Then
                ' An item id that is missing or marked inactive ends the method with a message,
                ' and the item form is never shown.
                If Exist(TBL:="dorvolio_mt_ite T1",
                      FLD:="T1.var_id",
                      WHERE:={"T1.var_id", "=", NullOK(rr.Cells("Item Id").Value), "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0},
                      ARRAY:={"item"}, MSG:=False) = False Then
                    Loading_Message(MSG_TYPE.Critical, MSG_KEY.NotExist, {"Item"})
                    Exit Sub
                Else
                    .TC.SelectedTab = .TP2
                    ' Puts the item's index into slot 3 of ARR_INDEX before the dialog opens, so
                    ' the item form can show this item.
                    ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", NullOK(rr.Cells("Item Id").Value))
                End If
            End If

            If .ShowDialog() = DialogResult.Yes Then
                If P1 = True Then
                    ' Reads the item back by the id left in the item form's T_ID, and only if it
                    ' is active. A new item that was saved as inactive leaves rr unchanged.
                    Dim dt As DataTable = GetTable(TBL:="dorvolio_mt_ite T1", FLD:="T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", WHERE:={"T1.var_id", "=", .T_ID.Text.Trim(), "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0})
                    If dt.Rows.Count > 0 Then
                        rr.Cells("Item Id").Value = dt(0)(0)
                        rr.Cells("Item Name").Value = dt(0)(1)

                        ' The first entry of MyDefUomAndPrice's result is used as the default unit
                        ' of measure.
                        Dim ARR_DEF As List(Of Object) = MyDefUomAndPrice(rr.Cells("Item Id").Value, "")
                        rr.Cells("Uom Id").Value = ARR_DEF(0)

                        ' The first grid row takes its class from the header's T_CLA. Later rows
                        ' copy both locations and the class from the row above the current cell,
                        ' so rows can be entered in a run.
                        If rr.Index = 0 Then
                            rr.Cells("Class Id").Value = T_CLA.Text.Trim()
                        Else
                            Dim nRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                            rr.Cells("From Location Id").Value = nRow.Cells("From Location Id").Value
                            rr.Cells("To Location Id").Value = nRow.Cells("To Location Id").Value
                            rr.Cells("Class Id").Value = nRow.Cells("Class Id").Value
                        End If
                    End If
                Else
                    If Not IsNothing(.DGV1.CurrentCell) Then
                        Dim nRow As DataGridViewRow = .DGV1.Rows(.DGV1.CurrentCell.RowIndex)
                        ' The unit picked in DGV1 is kept only if it is listed for this item in
                        ' the item unit table.
                        Dim dt As DataTable = GetTable(TBL:="dorvolio_mt_ite_uom", FLD:="var_uomid", WHERE:={"var_id", "=", NullOK(rr.Cells("Item Id").Value), "AND",
                                                                                                        "var_uomid", "=", nRow.Cells(0).Value})
                        If dt.Rows.Count > 0 Then
                            rr.Cells("Uom Id").Value = dt(0)(0)
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Sub Enable(Enable As Boolean)
        EnableCtrl(Enable, C_TYPE, D_DATE, T_REF, T_REM, T_CLA, B_CLA)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2)
    End Sub

    ''' <summary>
    ''' Beyond clearing the controls, it puts back the location labels, the default currency and
    ''' zero quantities, so an empty form never shows values from the last record.
    ''' </summary>
    Sub Clear()
        ClearCtrl({D_DATE, L_STATUS, T_REF, T_REM, T_CLA, T_CLA_NAME, DGV}, True)
        T_LOC.Text = "Location"
        T_LOC_ALL.Text = "All Locations"
        T_CUR.Text = P_DEF_CUR
        T_QOH.Text = 0
        T_QOH_ALL.Text = 0
    End Sub

    ''' <summary>
    ''' Puts the form into insert mode: an empty tag, the ***NEW*** placeholder and index -1.
    ''' Delete, print, copy-from, action and attach stay off until a save.
    ''' </summary>
    Sub Click_New()
        Enable(True)
        Clear()
        C_TYPE.SelectedIndex = 0
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False
        ARR_INDEX(OFFSET.IC_TF) = -1
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ACTION, M_ATTACH)
    End Sub

    ''' <summary>
    ''' The permission checked depends on the mode: insert when the tag is empty, update otherwise.
    ''' Either check, or Permission_Save for the chosen type, can stop the save.
    ''' </summary>
    Sub Click_Save()
        Try
            If M_SAVE.Tag = "" Then
                If MyPermission(FrmRep.REP, Permission.INSERT, UCase(Me.Name)) Then Exit Sub
            Else
                If MyPermission(FrmRep.REP, Permission.UPDATE, UCase(Me.Name)) Then Exit Sub
            End If
            If Permission_Save(C_TYPE.Text.Trim(), "SAVE") = True Then Exit Sub

            Dim ID As String = Nothing
            If M_SAVE.Tag = "" Then
                ' For ***NEW***, an id is first requested with P2 0 and checked against existing
                ' transfers. Only when it is free is the id taken again with P2 1, which is the
                ' value saved.
                If UCase(T_ID.Text.Trim()) = "***NEW***" Then
                    ID = GetFunction("DORVOLIO_FUN_PREFIX", {"P1", "IC-TF", "P2", 0})
                    If Exist(TBL:="dorvolio_ic_tf", FLD:="var_id", WHERE:={"var_id", "=", ID}, ARRAY:={"inventory transfer", ID}) = True Then
                        Exit Sub
                    End If
                    ID = GetFunction("DORVOLIO_FUN_PREFIX", {"P1", "IC-TF", "P2", 1})
                Else
                    ID = T_ID.Text.Trim()
                    If Exist(TBL:="dorvolio_ic_tf", FLD:="var_id", WHERE:={"var_id", "=", ID}, ARRAY:={"inventory transfer", ID}) = True Then
                        Exit Sub
                    End If
                End If
            Else
                ' Updating requires that the record still exists with status Open. A deleted or
                ' closed transfer can't be overwritten.
                ID = T_ID.Text.Trim()
                If Exist(TBL:="dorvolio_ic_tf", FLD:="var_id", WHERE:={"var_id", "=", ID,
                                                                  "AND", "var_status", "=", "Open"}, ARRAY:={}, MSG:=False) = False Then
                    Loading_Message(MSG_TYPE.Critical, MSG_KEY.NotExist, {"Inventory Transfer"})
                    Exit Sub
                End If
            End If

            ' The transfer date keeps the day from D_DATE and adds the current time of day. A day
            ' picked while the clock reads 14:05 is stored as that day at 14:05.
            Dim InsertValues() As Object = {"var_id", ID,
                                   "var_type", C_TYPE.Text.Trim(),
                                   "var_ref", T_REF.Text.Trim(),
                                   "var_desc", T_REM.Text.Trim(),
                                   "var_claid", T_CLA.Text.Trim(),
                                   "var_cur", T_CUR.Text.Trim(),
                                   "var_create", UID,
                                   "dat_create", Now,
                                   "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay)}
            Dim UpdateValues() As Object = {"var_type", C_TYPE.Text.Trim(),
                                   "var_ref", T_REF.Text.Trim(),
                                   "var_desc", T_REM.Text.Trim(),
                                   "var_claid", T_CLA.Text.Trim(),
                                   "var_cur", T_CUR.Text.Trim(),
                                   "var_modify", UID,
                                   "dat_modify", Now,
                                   "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay)}

            ' Detail lines are written before the header in both branches. Status Open and tag
            ' SAVE switch later saves to the update path.
            If M_SAVE.Tag = "" Then
                Insert_Detail(ID)
                InsertTable(TBL:="dorvolio_ic_tf", ARR:=InsertValues)
                L_STATUS.Text = "Open"
                M_SAVE.Tag = "SAVE"
                T_ID.Text = ID
                MyLog(ModuleType.INV_TRANS, ActionType.NEW_TB, T_ID.Text.Trim())
                Loading_Message(MSG_TYPE.MSG, MSG_KEY.AddSuccess, {"transfer", ID})
            Else
                Insert_Detail(ID)
                UpdateTable(TBL:="dorvolio_ic_tf", WHERE:={"var_id", "=", ID}, ARR:=UpdateValues)
                MyLog(ModuleType.INV_TRANS, ActionType.EDIT, T_ID.Text.Trim())
                Loading_Message(MSG_TYPE.MSG, MSG_KEY.EditSuccess, {"transfer", ID})
            End If

            ' Gets the index of the saved id again, since an insert creates a new position.
            ARR_INDEX(OFFSET.IC_TF) = INDEX_NUM("dorvolio_ic_tf", ID)
            B_N.PerformClick()

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.Exception, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Deleting only sets var_status to Deleted, and only for an Open transfer the user confirms.
    ''' Any other status does nothing and shows no message.
    ''' </summary>
    Sub Click_Delete()
        Try
            If MyPermission(FrmRep.REP, Permission.DELETE, UCase(Me.Name)) = True Then Exit Sub
            If Exist(TBL:="dorvolio_ic_tf", FLD:="var_status", WHERE:={"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim()}, ARRAY:={}, MSG:=False) = True Then
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.Delete, {"transfer", T_ID.Text.Trim()}) = True Then
                    UpdateTable(TBL:="dorvolio_ic_tf", WHERE:={"var_id", "=", T_ID.Text.Trim()}, ARR:={"var_status", "Deleted"})
                    MyLog(ModuleType.INV_TRANS, ActionType.DELETE, T_ID.Text.Trim())
                    Loading_Message(MSG_TYPE.MSG, MSG_KEY.DeleteSuccess, {"transfer", T_ID.Text.Trim()})
                    ARR_INDEX(OFFSET.IC_TF) = INDEX_NUM("dorvolio_ic_tf", T_ID.Text.Trim())
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.Exception, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Opens the transfer report with the id and the IC-TF code as its two parameters.
    ''' </summary>
    Sub Click_Preview()
        If MyPermission(FrmRep.REP, Permission.PRINT, UCase(Me.Name)) = True Then Exit Sub
        Dim FRM As New Rep1.RPT_TF
        With FRM
            .Text = "Inventory Transfer"
            .Param.Add(T_ID.Text.Trim())
            .Param.Add("IC-TF")
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Loads the header and lines of a transfer chosen in the dialog, then keeps the id the form
    ''' had before. If that id exists as a transfer, the copy will update it; otherwise the form
    ''' goes back to ***NEW*** and the next save inserts.
    ''' </summary>
    Sub Click_Copy_From()
        Dim ID As String = T_ID.Text.Trim()
        Dim FRM As New DIALOG
        With FRM
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_TF"
            .Pro_Param.Add("")
            If .ShowDialog() = DialogResult.OK Then
                Dim nRow As DataGridViewRow = .dgv.SelectedRows(0)
                ARR_INDEX(OFFSET.IC_TF) = INDEX_NUM("dorvolio_ic_tf", nRow.Cells(0).Value)
                B_N.PerformClick()
                If Exist(TBL:="dorvolio_ic_tf", FLD:="var_id", WHERE:={"var_id", "=", ID}, ARRAY:={"transfer", ID}, MSG:=False) = True Then
                    M_SAVE.Tag = "Save"
                    T_ID.Text = ID
                Else
                    T_ID.Text = "***NEW***"
                    M_SAVE.Tag = ""
                End If
                ClearCtrl({L_STATUS}, True)
                ' Index -1 and cleared status mean the loaded data is no longer tied to the record
                ' it was copied from.
                ARR_INDEX(OFFSET.IC_TF) = -1
                Enable(True)
                EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Turns the record on screen into an unsaved copy: the lines and header fields stay, while the
    ''' id, status and mode reset so the next save inserts a new transfer.
    ''' </summary>
    Sub Click_Copy_To()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ClearCtrl({L_STATUS}, True)
        ARR_INDEX(OFFSET.IC_TF) = -1
        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2)
    End Sub

End Class
