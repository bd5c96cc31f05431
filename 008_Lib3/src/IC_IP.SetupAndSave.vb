' Provides the setup, master-data lookups, reset and save logic for an inventory production entry
' form. The constructor loads decimal places and a default currency, then describes the header
' query and the control bound to each selected column. The MyAddNew helpers open a master-data
' form in new-entry mode and copy the chosen record's id, and sometimes its name, into a grid row
' or the header. Click_New resets the form, and Click_Save checks permissions, settles the record
' id, writes details and then the header, logs the action and triggers B_N. M_SAVE.Tag and
' ARR_INDEX carry the record's state between these methods.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Partial Public Class IC_IP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created in code rather than by the designer; it holds the record's currency and is the third
    ''' entry in Ctr, matching the var_cur column.
    ''' </summary>
    Private WithEvents T_CUR As New TextBox
    ''' <summary>
    ''' Fallback decimal places, kept only when the procedure's first table returns no row.
    ''' </summary>
    Dim P_DEC_QTY As Integer = 5
    Dim P_DEC_AMT As Integer = 2
    Dim P_DEC_PER As Integer = 5
    ''' <summary>
    ''' Default currency from the procedure's second table; Clear restores T_CUR to this value.
    ''' </summary>
    Dim P_DEF_CUR As String = ""

    ''' <summary>
    ''' Both are assigned in the constructor to the grids' att_Button, so WithEvents lets this form
    ''' handle their events; Click_New hides them.
    ''' </summary>
    Private WithEvents BTN_GRID As System.Windows.Forms.Button
    Private WithEvents BTN_GRID_1 As System.Windows.Forms.Button

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Try
            BTN_GRID = DGV1.att_Button
            BTN_GRID_1 = DGV2.att_Button

            ' The header and menu stay disabled until Click_New or loading a record enables them.
            Enable(False)

            ' The procedure's result is read as two tables: decimal places for quantity, amount
            ' and percent in the first, and a default currency id in the second.
            Dim dsDec As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "")
            If dsDec.Tables(0).Rows.Count > 0 Then
                P_DEC_QTY = dsDec.Tables(0)(0)("int_qty")
                P_DEC_AMT = dsDec.Tables(0)(0)("int_amt")
                P_DEC_PER = dsDec.Tables(0)(0)("int_per")
            End If
            ' The colon keeps both statements inside the single-line If, so T_CUR is set only when
            ' a default currency row exists.
            If dsDec.Tables(1).Rows.Count > 0 Then P_DEF_CUR = dsDec.Tables(1)(0)("var_id") : T_CUR.Text = P_DEF_CUR

            ' The LEFT JOIN keeps headers that have no class; their class name comes back as an
            ' empty string through COALESCE.
            TableName = "dorvolio_ic_ip T1 LEFT JOIN dorvolio_mt_cla T2 ON T1.var_claid = T2.var_id"
            OrderBy = "T1.var_id"

            ' The nine columns pair by position with the nine controls in Ctr, for example the
            ' third column, var_cur, fills T_CUR and the last, dat_date, fills D_DATE, so both
            ' lists must change together.
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_cur, ''), COALESCE(T1.var_status, ''), COALESCE(T1.var_ref, '')" &
                ", COALESCE(T1.var_desc, ''), COALESCE(T1.var_claid, ''), COALESCE(T2.var_name, ''), T1.dat_date"
            Ctr = New Control() {T_ID, C_TYPE, T_CUR, L_STATUS, T_REF, T_REM, T_CLA, T_CLA_NAME, D_DATE}

            Cond = Nothing

            ' Builds the adapter over the two named tables with key conditions on var_id and
            ' int_line, using Ds.
            Da = CustomModule.MySqlDataAdapter(New String() {"dorvolio_ic_ip_det", "dorvolio_sys_tem_ic_ip"}, "IC_IP_IP", New String() {"var_id = @var_id", "int_line = @int_line"}, Ds)
        Catch ex As Exception
            ' Setup errors are shown as a message and the form is still created, possibly keeping
            ' the default decimal places.
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ER_LOADING, ex.Message)
        End Try
    End Sub
    Sub MyAddNewAccount(ByVal rr As DataGridViewRow)
        ' A True result from MyPermission means the user may not open the account form, so nothing
        ' happens.
        If MyPermission(CustomClass.CustomModule.FrmRep.Frm, Permission.Open, "MT_ACC") = True Then Exit Sub

        Using MT As New MT.MT_ACC
        With MT
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' The account form opens straight into new-entry mode so the user can create a record
            ' there.
            .M_NEW.PerformClick()
            If .ShowDialog() = DialogResult.Yes Then
                ' The id is read from the first cell of the account form's current grid row.
                Dim rw As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                ' The record is read again with an active-only filter, so an inactive account
                ' copies nothing into the row.
                Dim dt As DataTable = GetTable("dorvolio_mt_acc", "var_id, COALESCE(var_name, '')", Nothing,
                                               New Object() {"var_id", "=", rw.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If dt.Rows.Count > 0 Then
                    rr.Cells("Account Id").Value = dt(0)(0)
                    rr.Cells("Account Name").Value = dt(0)(1)
                End If
            End If
        End With
        End Using
    End Sub
    Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        If MyPermission(CustomClass.CustomModule.FrmRep.Frm, Permission.Open, "MT_CLA") = True Then Exit Sub

        Using MT As New MT.MT_CLA
        With MT
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = DialogResult.Yes Then
                Dim rw As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim dt As DataTable = GetTable("dorvolio_mt_cla", "var_id, COALESCE(var_name, '')", Nothing,
                                               New Object() {"var_id", "=", rw.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If dt.Rows.Count > 0 Then
                    ' A Nothing row means the lookup came from the header, so the header class
                    ' fields get the id and name; a grid row gets only the id.
                    If IsNothing(rr) Then
                        T_CLA.Text = dt(0)(0)
                        T_CLA_NAME.Text = dt(0)(1)
                    Else
                        rr.Cells("Class Id").Value = dt(0)(0)
                    End If
                End If
            End If
        End With
        End Using
    End Sub
    Sub MyAddNewLocation(ByVal rr As DataGridViewRow)
        If MyPermission(CustomClass.CustomModule.FrmRep.Frm, Permission.Open, "MT_LOC") = True Then Exit Sub

        Using MT As New MT.MT_LOC
        With MT
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = DialogResult.Yes Then
                Dim rw As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim dt As DataTable = GetTable("dorvolio_mt_loc", "var_id", Nothing,
                                               New Object() {"var_id", "=", rw.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If dt.Rows.Count > 0 Then
                    ' Only the location id is copied; the query selects no name.
                    rr.Cells("Location Id").Value = dt(0)(0)

                End If
            End If
        End With
        End Using
    End Sub
    ''' <summary>
    ''' With P1 True a newly chosen item fills the row's id, name and default unit; with P1 False
    ''' the row's existing item is opened and only a chosen unit is copied back.
    ''' </summary>
    Sub MyAddNewItem(ByVal P1 As Boolean, ByVal rr As DataGridViewRow)
        If MyPermission(CustomClass.CustomModule.FrmRep.Frm, Permission.Open, "MT_ITE") = True Then Exit Sub

        Using MT As New MT.MT_ITE
        With MT
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If P1 = False Then
                ' An item that is missing or inactive shows a message and exits; the Using block
                ' still disposes the form.
                If Exist("dorvolio_mt_ite T1", "T1.var_id", New Object() {"T1.var_id", "=", NullOK(rr.Cells("Item Id").Value), "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0}, New String() {"item"}, False) = False Then
                    Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.MS_NOT_FIND, "Item") : Exit Sub
                Else
                    .TC.SelectedTab = .TP2
                    ' Opens the item form on its second tab and sets ARR_INDEX(3) to the position
                    ' INDEX_NUM returns for the row's item.
                    ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", NullOK(rr.Cells("Item Id").Value), "")
                End If
            End If
            If .ShowDialog() = DialogResult.Yes Then

                If P1 = True Then
                    Dim dt As DataTable = GetTable("dorvolio_mt_ite T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", Nothing,
                                                   New Object() {"T1.var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                    If dt.Rows.Count > 0 Then
                        rr.Cells("Item Id").Value = dt(0)(0)
                        rr.Cells("Item Name").Value = dt(0)(1)
                        ' The first element of MyDefUomAndPrice's result is taken as the unit id.
                        Dim DefUom As List(Of Object) = MyDefUomAndPrice(rr.Cells("Item Id").Value, "")
                        rr.Cells("Uom Id").Value = DefUom(0)

                        ' The first row takes its class from the header, and later rows copy an
                        ' empty location or class from the row above, so row 2 with no location
                        ' gets row 1's location.
                        If rr.Index = 0 Then
                            If NullOK(rr.Cells("Class Id").Value) = "" Then
                                rr.Cells("Class Id").Value = T_CLA.Text.Trim
                            End If
                        Else
                            ' The grid is picked by tab: tab 0 means DGV1, any other means DGV2.
                            ' The previous row is counted from that grid's current cell, not from
                            ' rr.Index.
                            Dim Grid As DataGridView = If(TC.SelectedIndex = 0, DGV1, DGV2)
                            Dim PrevRow As DataGridViewRow = Grid.Rows(Grid.CurrentCell.RowIndex - 1)
                            If NullOK(rr.Cells("Location Id").Value) = "" Then
                                rr.Cells("Location Id").Value = PrevRow.Cells("Location Id").Value
                            End If
                            If NullOK(rr.Cells("Class Id").Value) = "" Then
                                rr.Cells("Class Id").Value = PrevRow.Cells("Class Id").Value
                            End If
                        End If
                    End If
                Else
                    ' Nothing is copied when no unit row is selected in the item form.
                    If IsNothing(.DGV1.CurrentCell) = False Then
                        Dim rw As DataGridViewRow = .DGV1.Rows(.DGV1.CurrentCell.RowIndex)
                        ' The query requires the chosen unit to be listed for this item before it
                        ' is written to the row.
                        Dim dtU As DataTable = GetTable("dorvolio_mt_ite_uom", "var_uomid", Nothing,
                                                        New Object() {"var_id", "=", NullOK(rr.Cells("Item Id").Value), "AND", "var_uomid", "=", rw.Cells(0).Value}, Nothing, Nothing)
                        If dtU.Rows.Count > 0 Then
                            rr.Cells("Uom Id").Value = dtU(0)(0)
                        End If
                    End If
                End If
            End If
        End With
        End Using
    End Sub
    Sub Enable(Enable As Boolean)
        ' Header inputs and menu commands are switched together, so one flag sets the whole
        ' editing state.
        EnableCtrl(Enable, C_TYPE, D_DATE, T_REF, T_REM, T_CLA, B_CLA)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW)
    End Sub
    Sub Clear()
        ' T_ID and C_TYPE are left alone here; Click_New sets them itself.
        ClearCtrl(New Control() {D_DATE, L_STATUS, T_REF, T_REM, T_CLA, T_CLA_NAME, DGV1, DGV2}, True)
        T_LOC.Text = "Location" : T_LOC_ALL.Text = "All Locations"
        T_CUR.Text = P_DEF_CUR
        T_QOH.Text = 0 : T_QOH_ALL.Text = 0
    End Sub
    Sub Click_New()
        Enable(True)
        Clear()
        TC.SelectedIndex = 0
        C_TYPE.SelectedIndex = 0
        ' Click_Save looks for this marker to decide that a new id must be generated.
        T_ID.Text = "***NEW***"
        ' An empty Tag marks an unsaved record, so Click_Save checks Add permission and inserts;
        ' after an insert the Tag becomes "SAVE".
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False
        BTN_GRID_1.Visible = False
        ' -1 means no saved record is the current one.
        ARR_INDEX(FrmRep.IC_IP) = -1
        ' These stay disabled after Enable(True) because they need a saved record.
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ACTION, M_ATTACH, M_VIEW)
    End Sub
    Sub Click_Save()
        Try
            If M_SAVE.Tag = "" Then
                If MyPermission(CustomClass.CustomModule.FrmRep.Frm, Permission.Add, UCase(Me.Name)) = True Then Exit Sub
            Else
                If MyPermission(CustomClass.CustomModule.FrmRep.Frm, Permission.Edit, UCase(Me.Name)) = True Then Exit Sub
            End If

            ' A True result from Permission_Save for the selected type stops the save.
            If Permission_Save(C_TYPE.Text.Trim, "SAVE") = True Then Exit Sub

            Dim NEW_MAIN_ID As String = Nothing
            If M_SAVE.Tag = "" Then
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    ' The prefix function is called with P2 0, that id is checked against existing
                    ' records, and the function is called again with P2 1 for the id that is
                    ' stored.
                    NEW_MAIN_ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "IC-IP", "P2", 0)
                    If Exist("dorvolio_ic_ip", "var_id", New Object() {"var_id", "=", NEW_MAIN_ID}, New String() {"inventory production", NEW_MAIN_ID}, True) = True Then Exit Sub
                    NEW_MAIN_ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "IC-IP", "P2", 1)
                Else
                    ' An id the user typed is accepted only if no record already uses it.
                    NEW_MAIN_ID = T_ID.Text.Trim
                    If Exist("dorvolio_ic_ip", "var_id", New Object() {"var_id", "=", NEW_MAIN_ID}, New String() {"inventory production", NEW_MAIN_ID}, True) = True Then Exit Sub
                End If
            Else
                NEW_MAIN_ID = T_ID.Text.Trim
                ' Edits are allowed only while the stored record still exists with status Open.
                If Exist("dorvolio_ic_ip", "var_id", New Object() {"var_id", "=", NEW_MAIN_ID, "AND", "var_status", "=", "Open"}, New String() {}, False) = False Then
                    Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.MS_NOT_FIND, "Inventory Production") : Exit Sub
                End If
            End If

            If M_SAVE.Tag = "" Then
                ' Detail rows are written before the header row.
                Insert_Detail(NEW_MAIN_ID)

                ' dat_date joins the picked day with the current time of day, so a day picked at
                ' 00:00 and saved at 14:35 is stored as that day at 14:35.
                InsertTable("dorvolio_ic_ip", "var_id", NEW_MAIN_ID, "var_type", C_TYPE.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_cur", T_CUR.Text.Trim, "var_create", UID, "dat_create", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay))
                L_STATUS.Text = "Open" : M_SAVE.Tag = "SAVE"
                T_ID.Text = NEW_MAIN_ID

                MyLog(CustomClass.CustomModule.ModuleType.IC_IP, ActionType.Add, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.MS_ADD, "inventory production", NEW_MAIN_ID)
            Else
                Insert_Detail(NEW_MAIN_ID)

                UpdateTable("dorvolio_ic_ip", New Object() {"var_id", "=", NEW_MAIN_ID}, New Object() {"var_type", C_TYPE.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_cur", T_CUR.Text.Trim, "var_modify", UID, "dat_modify", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay)})

                MyLog(CustomClass.CustomModule.ModuleType.IC_IP, ActionType.Edit, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.MS_EDIT, "inventory production", NEW_MAIN_ID)
            End If
            ' Points ARR_INDEX at the saved record's position before B_N is triggered.
            ARR_INDEX(FrmRep.IC_IP) = INDEX_NUM("dorvolio_ic_ip", NEW_MAIN_ID, "")
            B_N.PerformClick()
        Catch ex As Exception
            ' Any failure in the save steps is shown as a message.
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ER_LOADING, ex.Message)
        End Try
    End Sub
End Class
