' Runs an internal usage document form. It opens lookup forms to add a class, location or item and
' writes the chosen values into header fields or grid rows. It also switches and resets the header
' controls, and saves, deletes or previews the document. Click_New puts the form into new mode
' with an empty M_SAVE.Tag and "***NEW***" in T_ID; Click_Save reads that tag to choose between
' insert and update. Save and delete both store the document's index in ARR_INDEX(OFFSET.IC_IU)
' before clicking B_N. Filters passed to GetTable, Exist and UpdateTable are flat arrays of
' column, operator and value terms, joined with "AND".
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Partial Public Class IC_IU
    Inherits Form

    ''' <summary>
    ''' Shows MT_CLA and, on a Yes result, looks up the active class whose id is in column 0 of the
    ''' dialog grid's current row. With rr Nothing the id and name go to the header fields;
    ''' otherwise only the id goes into rr's "Class Id" cell. A missing or inactive class changes
    ''' nothing.
    ''' </summary>
    Public Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        ' A True result from MyPermission ends the method before any dialog is created.
        If MyPermission(FrmRep.Frm, Permission.View, "MT_CLA") Then Exit Sub
        Using F1 As MT.MT_CLA = New MT.MT_CLA
        With F1
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' M_NEW is clicked before ShowDialog, so its handler has already run when the dialog
            ' appears.
            .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' CurrentCell must be set on the dialog grid at this point, or reading RowIndex
                ' throws.
                Dim rw As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                ' COALESCE makes a null tin_inactive count as active, so only rows explicitly
                ' flagged non-zero are excluded.
                Dim TB As DataTable = GetTable("dorvolio_mt_cla", "var_id, COALESCE(var_name, '')", , {"var_id", "=", rw.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If TB.Rows.Count > 0 Then
                    If IsNothing(rr) Then
                        T_CLA.Text = TB(0)(0)
                        T_CLA_NAME.Text = TB(0)(1)
                    Else
                        rr.Cells("Class Id").Value = TB(0)(0)
                    End If
                End If
            End If

        End With
        End Using
    End Sub
    ''' <summary>
    ''' Works like MyAddNewClass, but rr is required because its cells are written without a null
    ''' check.
    ''' </summary>
    Public Sub MyAddNewLocation(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.Frm, Permission.View, "MT_LOC") Then Exit Sub
        Using F1 As MT.MT_LOC = New MT.MT_LOC
        With F1
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim rw As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim TB As DataTable = GetTable("dorvolio_mt_loc", "var_id", , {"var_id", "=", rw.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If TB.Rows.Count > 0 Then
                    ' The target column is the current column of this form's DGV, not a fixed
                    ' name, so rr should be a row of that grid.
                    rr.Cells(DGV.CurrentCell.ColumnIndex).Value = TB(0)(0)
                End If
            End If
        End With
        End Using
    End Sub
    ''' <summary>
    ''' P1 True picks an item for the current "Item Id" or "Apply to Item" column. P1 False opens
    ''' the row's existing item on TP2 so a unit of measure can be chosen from DGV1.
    ''' </summary>
    Public Sub MyAddNewItem(ByVal P1 As Boolean, ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.Frm, Permission.View, "MT_ITE") Then Exit Sub
        Using F1 As MT.MT_ITE = New MT.MT_ITE
        With F1
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            Dim TB As DataTable
            If Not P1 Then
                ' In unit mode the row's item must exist and be active; otherwise a warning is
                ' shown and the dialog never opens.
                If Not Exist("dorvolio_mt_ite T1", "T1.var_id", {"T1.var_id", "=", NullOK(rr.Cells("Item Id").Value), "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0}, {"item"}) Then
                    Loading_Message(MSG_TYPE.WARN, MSG_KEY.NotExist, {"Item"})
                    Exit Sub
                End If
                .TC.SelectedTab = .TP2
                ' Slot 3 of ARR_INDEX is set to the item's index ahead of ShowDialog.
                ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", NullOK(rr.Cells("Item Id").Value), "")
            End If
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                If P1 Then
                    ' In pick mode the id comes from the dialog's T_ID text, trimmed, rather than
                    ' from its grid.
                    TB = GetTable("dorvolio_mt_ite T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", , {"T1.var_id", "=", .T_ID.Text.Trim(), "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0})
                    If TB.Rows.Count > 0 Then
                        ' The column under this form's current cell decides the branch: "Item Id"
                        ' fills the item with its defaults, and any other column is treated as an
                        ' "Apply to" item.
                        Select Case DGV.Columns(DGV.CurrentCell.ColumnIndex).Name
                            Case "Item Id"
                                rr.Cells("Item Id").Value = TB(0)(0)
                                rr.Cells("Item Name").Value = TB(0)(1)
                                Dim DefUom As List(Of Object) = MyDefUomAndPrice(CStr(rr.Cells("Item Id").Value), "")
                                rr.Cells("Uom Id").Value = DefUom(0)
                                ' The usage account is filled only when blank, from the first row
                                ' of the procedure's first table. An empty result would throw at
                                ' TB1(0)(0).
                                If NullOK(rr.Cells("Usage Acc. Id").Value) = "" Then
                                    Dim TB1 As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_ACC_DEF", "P1", "IC-IU", "P2", rr.Cells(0).Value, "P3", "NA").Tables(0)
                                    rr.Cells("Usage Acc. Id").Value = TB1(0)(0)
                                    rr.Cells("Usage Acc. Name").Value = TB1(0)(1)
                                End If
                                ' Row 0 takes the header class and the fixed type "Apply to GL
                                ' Account". Later rows copy each blank Usage Type, Location Id or
                                ' Class Id from the row above; for example, a blank Location Id on
                                ' row 2 takes row 1's value.
                                If rr.Index = 0 Then
                                    If NullOK(rr.Cells("Class Id").Value) = "" Then rr.Cells("Class Id").Value = T_CLA.Text.Trim()
                                    If NullOK(rr.Cells("Usage Type").Value) = "" Then rr.Cells("Usage Type").Value = "Apply to GL Account"
                                Else
                                    ' The row above comes from DGV.CurrentCell.RowIndex - 1, not
                                    ' rr.Index - 1, so the two agree only when rr is the current
                                    ' row.
                                    Dim PrevRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    If NullOK(rr.Cells("Usage Type").Value) = "" Then rr.Cells("Usage Type").Value = PrevRow.Cells("Usage Type").Value
                                    If NullOK(rr.Cells("Location Id").Value) = "" Then rr.Cells("Location Id").Value = PrevRow.Cells("Location Id").Value
                                    If NullOK(rr.Cells("Class Id").Value) = "" Then rr.Cells("Class Id").Value = PrevRow.Cells("Class Id").Value
                                End If
                            Case Else
                                rr.Cells("Apply to Item Id").Value = TB(0)(0)
                                rr.Cells("Apply to Item Name").Value = TB(0)(1)
                                ' BatchLoc's result supplies the batch number at index 0 and the
                                ' location id at index 1.
                                Dim MyBatchLoc() As String = BatchLoc(CStr(rr.Cells("Apply to Item Id").Value))
                                rr.Cells("Apply to Batch No").Value = MyBatchLoc(0)
                                rr.Cells("Apply to Location Id").Value = MyBatchLoc(1)
                                ' Only rows after the first inherit blank "Apply to AC" id and
                                ' name from the row above.
                                If rr.Index > 0 Then
                                    Dim PrevRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    If NullOK(rr.Cells("Apply to AC Id").Value) = "" Then rr.Cells("Apply to AC Id").Value = PrevRow.Cells("Apply to AC Id").Value
                                    If NullOK(rr.Cells("Apply to AC Name").Value) = "" Then rr.Cells("Apply to AC Name").Value = PrevRow.Cells("Apply to AC Name").Value
                                End If
                        End Select
                    End If
                Else
                    ' Without a current cell in DGV1 nothing is written. The lookup also requires
                    ' that the unit belongs to the row's item.
                    If Not IsNothing(.DGV1.CurrentCell) Then
                        Dim rw As DataGridViewRow = .DGV1.Rows(.DGV1.CurrentCell.RowIndex)
                        TB = GetTable("dorvolio_mt_ite_uom", "var_uomid", , {"var_id", "=", NullOK(rr.Cells("Item Id").Value), "AND", "var_uomid", "=", rw.Cells(0).Value})
                        If TB.Rows.Count > 0 Then
                            rr.Cells("Uom Id").Value = TB(0)(0)
                        End If
                    End If
                End If
            End If
        End With
        End Using
    End Sub

    ''' <summary>
    ''' Header inputs and menu commands are switched together by the same flag.
    ''' </summary>
    Public Sub Enable(ByVal Enable As Boolean)
        EnableCtrl(Enable, C_TYPE, D_DATE, T_REF, T_REM, T_CLA, B_CLA)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_TEMPLATE)
    End Sub
    ''' <summary>
    ''' T_ID and C_TYPE are not reset here; Click_New sets them after calling this.
    ''' </summary>
    Public Sub Clear()
        ClearCtrl({D_DATE, L_STATUS, T_REF, T_REM, T_CLA, T_CLA_NAME, DGV}, True)
        T_LOC.Text = "Location"
        T_LOC_ALL.Text = "All Locations"
        T_CUR.Text = P_DEF_CUR
        T_QOH.Text = 0
        T_QOH_ALL.Text = 0
    End Sub
    ''' <summary>
    ''' The order matters: enabling everything first and then disabling delete, print, copy-1,
    ''' action, attach and view leaves save and the remaining commands usable for an unsaved
    ''' document. ARR_INDEX -1 marks that no saved record is shown.
    ''' </summary>
    Public Sub Click_New()
        Enable(True)
        Clear()
        C_TYPE.SelectedIndex = 0
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False
        ARR_INDEX(OFFSET.IC_IU) = -1

        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ACTION, M_ATTACH, M_VIEW)
    End Sub
    Public Sub Click_Save()
        Try
            ' An empty tag means a new document, which needs Add permission; any other tag needs
            ' Edit.
            If M_SAVE.Tag = "" Then
                If MyPermission(FrmRep.Frm, Permission.Add, UCase(Me.Name)) Then
                    Exit Sub
                End If
            Else
                If MyPermission(FrmRep.Frm, Permission.Edit, UCase(Me.Name)) Then
                    Exit Sub
                End If
            End If
            If Permission_Save(C_TYPE.Text.Trim(), "SAVE") Then
                Exit Sub
            End If
            Dim DocId As String = Nothing
            If M_SAVE.Tag = "" Then
                ' For "***NEW***" the prefix function is first called with P2 0 to check that the
                ' next id is free, then with P2 1 to obtain the id actually used. A typed id must
                ' not already exist.
                If UCase(T_ID.Text.Trim()) = "***NEW***" Then
                    DocId = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "IC-IU", "P2", 0)
                    If Exist("dorvolio_ic_iu", "var_id", {"var_id", "=", DocId}, {"internal usage", DocId}, True) Then Exit Sub
                    DocId = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "IC-IU", "P2", 1)
                Else
                    DocId = T_ID.Text.Trim()
                    If Exist("dorvolio_ic_iu", "var_id", {"var_id", "=", DocId}, {"internal usage", DocId}, True) Then Exit Sub
                End If
            Else
                ' An existing document can be updated only while its status is "Open".
                DocId = T_ID.Text.Trim()
                If Not Exist("dorvolio_ic_iu", "var_id", {"var_id", "=", DocId, "AND", "var_status", "=", "Open"}, {}) Then
                    Loading_Message(MSG_TYPE.WARN, MSG_KEY.NotExist, {"Internal Usage"})
                    Exit Sub
                End If
            End If
            ' Values alternate with column names. dat_date joins the picked day with the current
            ' clock time, so a day picked at 14:05:30 is stored at 14:05:30 on that day.
            Dim Insert() As Object = {"var_id", DocId,
                                      "var_type", C_TYPE.Text.Trim(),
                                      "var_ref", T_REF.Text.Trim(),
                                      "var_desc", T_REM.Text.Trim(),
                                      "var_claid", T_CLA.Text.Trim(),
                                      "var_cur", T_CUR.Text.Trim(),
                                      "var_create", UID,
                                      "dat_create", Now,
                                      "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay)}
            ' The update leaves var_id and the create fields out, so they keep their first values.
            Dim Update() As Object = {"var_type", C_TYPE.Text.Trim(),
                                      "var_ref", T_REF.Text.Trim(),
                                      "var_desc", T_REM.Text.Trim(),
                                      "var_claid", T_CLA.Text.Trim(),
                                      "var_cur", T_CUR.Text.Trim(),
                                      "var_modify", UID,
                                      "dat_modify", Now,
                                      "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay)}
            ' In both branches the detail lines are written before the header, so an exception
            ' from Insert_Detail stops the header write and reaches the Catch.
            If M_SAVE.Tag = "" Then
                Insert_Detail(DocId)
                InsertTable("dorvolio_ic_iu", Insert)
                L_STATUS.Text = "Open"
                ' Setting the tag to "SAVE" sends the next save down the update branch.
                M_SAVE.Tag = "SAVE"
                T_ID.Text = DocId
                MyLog(ModuleType.IC_IU, ActionType.Add, T_ID.Text.Trim())
                Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.Add, {"internal usage", DocId})
            Else
                Insert_Detail(DocId)
                UpdateTable("dorvolio_ic_iu", {"var_id", "=", DocId}, Update)
                MyLog(ModuleType.IC_IU, ActionType.Edit, T_ID.Text.Trim())
                Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.Edit, {"internal usage", DocId})
            End If
            ' ARR_INDEX(OFFSET.IC_IU) is set to the saved document's index before B_N is clicked.
            ARR_INDEX(OFFSET.IC_IU) = INDEX_NUM("dorvolio_ic_iu", DocId, "")
            B_N.PerformClick()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ErrProgram, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Only an "Open" document can be deleted, and only after the user confirms. The row is kept,
    ''' with var_status set to "Deleted".
    ''' </summary>
    Public Sub Click_Delete()
        Try
            If MyPermission(FrmRep.Frm, Permission.Delete, UCase(Me.Name)) Then
                Exit Sub
            End If
            If Exist("dorvolio_ic_iu", "var_status", {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim()}, {}) Then
                If Loading_Message(MSG_TYPE.QUESTION, MSG_KEY.DeleteConfirm, {"internal usage", T_ID.Text.Trim}) Then
                    UpdateTable("dorvolio_ic_iu", {"var_id", "=", T_ID.Text.Trim()}, {"var_status", "Deleted"})
                    MyLog(ModuleType.IC_IU, ActionType.Delete, T_ID.Text.Trim())
                    Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.Delete, {"internal usage", T_ID.Text.Trim})
                    ' The index is looked up by the deleted document's id before B_N is clicked.
                    ARR_INDEX(OFFSET.IC_IU) = INDEX_NUM("dorvolio_ic_iu", T_ID.Text.Trim(), "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ErrProgram, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' The report receives the trimmed document id first and "IC-IU" second.
    ''' </summary>
    Public Sub Click_Preview()
        If MyPermission(FrmRep.Frm, Permission.Preview, UCase(Me.Name)) Then Exit Sub
        Dim F1 As Rep1.RPT_TF = New Rep1.RPT_TF
        With F1
            .Text = "Internal Usage"
            .Param.Add(T_ID.Text.Trim())
            .Param.Add("IC-IU")
            .ShowDialog()
        End With
    End Sub

End Class
