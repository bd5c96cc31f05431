' Edits internal usage templates: a header record in dorvolio_ic_iu_form_1 (id, name, description)
' and its detail lines in dorvolio_ic_iu_form_2, shown in the grid DGV. The navigation buttons
' move through header records with the MOVE_ helpers and then call Pagination, which reloads the
' grid lines for whatever id T_ID then holds. Saving runs Permission_Save first, then
' Insert_Detail to replace the stored lines, then inserts or updates the header. An empty
' M_SAVE.Tag means the record is new and a non-empty one means it is stored. Lookup popups fill
' T_ID or grid cells, and the shared CTRL field tells the common popup handlers where to write the
' chosen row.
Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Public Class IC_IU_TEM
    ''' <summary>
    ''' The button attached to the grid. Its Tag holds the name of the column it serves, and
    ''' BTN_GRID_Click reads that Tag to choose a lookup dialog.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' The grid's current editing TextBox, captured in DGV_EditingControlShowing. The F12 popup
    ''' reads its Tag and text.
    ''' </summary>
    Dim WithEvents TXT_GRID As TextBox
    ''' <summary>
    ''' Holds the currency id taken from the load procedure in the constructor. MyDefUomAndPrice
    ''' passes it as P6.
    ''' </summary>
    Dim WithEvents T_CUR As New TextBox
    ''' <summary>
    ''' Records which field the open popup serves. It is set before a SHOW popup is shown and read
    ''' afterwards by DoubleClick_KeyPress, Temp_AddNew and Temp_Form_Closing.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    Dim Changed As Boolean
    ''' <summary>
    ''' T_ID is the template id box, T_ITE the grid's Item Id column, and T_ITE_UOM the grid's Uom
    ''' Id column.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID = 0
        T_ITE = 1
        T_ITE_UOM = 2
    End Enum

    ''' <summary>
    ''' Da(0) is the adapter for dorvolio_ic_iu_form_2 built in the constructor. Insert_Detail
    ''' pushes Ds.Tables(0) through it.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' These are passed unchanged, together with Ctr and Cond, to every MOVE_ call in
    ''' Pagination_Click. Field turns a NULL name or description into empty text.
    ''' </summary>
    Dim TableName, Field, OrderBy As String
    Dim Cond() As Object
    Dim Ctr() As Control

    Dim P_DEC_QTY_FUN As Integer = 5
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Try
            ' BTN_GRID has to be taken from the grid here, because Click_New and Pagination later
            ' set its visibility.
            BTN_GRID = DGV.att_Button
            ' The form opens with the header fields and action menus disabled, until New or a
            ' record load enables them.
            Enable(False)

            'Define columns width of Item Data GridView
            GridProperty("IC-IU-TEM", "IC-IU-TEM", DGV)
            Dim DSet As DataSet
            ' The first result table supplies the quantity decimals and the second the currency
            ' id. An empty table leaves the matching default in place.
            DSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "")
            If DSet.Tables(0).Rows.Count > 0 Then
                P_DEC_QTY_FUN = DSet.Tables(0).Rows(0).Item("int_qty")
            End If
            If DSet.Tables(1).Rows.Count > 0 Then
                T_CUR.Text = DSet.Tables(1).Rows(0).Item("var_id")
            End If
            TableName = "dorvolio_ic_iu_form_1 T1"
            OrderBy = "T1.var_id"
            Field = "T1.var_id, COALESCE(T1.var_name, ''), COALESCE(T1.var_desc, '')"

            ' The controls that the MOVE_ helpers fill, in the same order as the three expressions
            ' in Field.
            Ctr = {T_ID, T_REF, T_REM}
            ' No extra filter is passed to navigation.
            Cond = Nothing

            ModuleID = F.Tag
            ' Ds is assigned only through this call. Insert_Detail depends on Ds.Tables(0) having
            ' the column layout of dorvolio_ic_iu_form_2.
            Da = CustomModule.MySqlDataAdapter({"dorvolio_ic_iu_form_2"}, "IC_IU_TEM", {"var_id = @var_id"}, Ds)

        Catch ex As Exception
            ' A failure during setup is shown as a message, and the form still opens with whatever
            ' had been set before it.
            Loading_Message(MSG_TYPE.ERROR_MESSAGE, MSG_KEY.ERROR_COM_REF_CORE, ex.Message)
        End Try


    End Sub

    Public Property ModuleID() As String
    ''' <summary>
    ''' Opens the item master form in new mode. With P1 True, a newly created item goes into row rr.
    ''' With P1 False, the form opens on the unit tab for the row's existing item, and the unit
    ''' selected there is copied back. A True result from MyPermission leaves without opening
    ''' anything.
    ''' </summary>
    Public Sub MyAddNewItem(ByVal P1 As Boolean, ByVal rr As DataGridViewRow)

        If MyPermission(FrmRep.PROPERTY_ITEM, Permission.ACCESS, "MT_ITE") Then Exit Sub
        Using Frm As New MT.MT_ITE
        With Frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If P1 = False Then
                ' The unit path needs an active item that already exists. Otherwise it warns and
                ' stops before the dialog opens.
                If Not Exist("dorvolio_mt_ite T1", "T1.var_id", {"T1.var_id", "=", NullOK(rr.Cells("Item Id").Value), _
                                                              "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0}, {"item"}, False) Then
                    Loading_Message(MSG_TYPE.WARNING_MESSAGE, MSG_KEY.WARNING_INVALID_SELECT, "Item")
                    Exit Sub
                End If
                .TC.SelectedTab = .TP2
                ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", NullOK(rr.Cells("Item Id").Value), "")
            End If
            ' Only a Yes result from the item form changes the grid. Any other result leaves row
            ' rr as it was.
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                If P1 = True Then
                    ' The new id is looked up again as an active item. The row is written only
                    ' when the grid's current column is Item Id, so starting from another column
                    ' changes nothing.
                    Dim dt As DataTable = GetTable("dorvolio_mt_ite T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", Nothing, {"T1.var_id", "=", .T_ID.Text.Trim, _
                                                                                                                                  "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                    If dt.Rows.Count > 0 Then
                        Select Case DGV.Columns(DGV.CurrentCell.ColumnIndex).Name
                            Case "Item Id"
                                rr.Cells("Item Id").Value = dt(0).Item(0)
                                rr.Cells("Item Name").Value = dt(0).Item(1)
                                ' Element 0 is the default unit, or "" when the procedure returns
                                ' none.
                                Dim DefUom As List(Of Object) = MyDefUomAndPrice(rr.Cells("Item Id").Value, "")
                                rr.Cells("Uom Id").Value = DefUom(0)
                        End Select
                    End If
                Else
                    If Not IsNothing(.DGV1.CurrentCell) Then
                        Dim r As DataGridViewRow = .DGV1.Rows(.DGV1.CurrentCell.RowIndex)
                        ' The picked unit is kept only if it belongs to the row's item. An
                        ' unrelated selection leaves Uom Id unchanged.
                        Dim dt As DataTable = GetTable("dorvolio_mt_ite_uom", "var_uomid", Nothing, {"var_id", "=", NullOK(rr.Cells("Item Id").Value), _
                                                                                                "AND", "var_uomid", "=", r.Cells(0).Value}, Nothing, Nothing)
                        If dt.Rows.Count > 0 Then
                            rr.Cells("Uom Id").Value = dt(0).Item(0)
                        End If
                    End If
                End If
            End If

        End With
        End Using
    End Sub
    ''' <summary>
    ''' T_ID is not in either list, so it stays usable for lookup while the rest is disabled.
    ''' </summary>
    Public Sub Enable(ByVal Enable As Boolean)
        EnableCtrl(Enable, T_REF, T_REM)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ATTACH)
    End Sub
    Public Sub Clear()
        ClearCtrl({T_REF, T_REM, DGV}, True)
    End Sub
    ''' <summary>
    ''' The "***NEW***" marker makes Click_Save generate a number. The empty Tag selects insert, and
    ''' -1 clears the navigation position. Delete, print, copy-to and attach stay off until the
    ''' record is saved.
    ''' </summary>
    Public Sub Click_New()
        Enable(True)
        Clear()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False
        ARR_INDEX(FrmRep.IC_IU_TEMPLATE) = -1
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH)
    End Sub
    ''' <summary>
    ''' The order is: permission, grid validation, choice of id, lines, header, log, message,
    ''' reload. Any check that fails leaves without writing anything.
    ''' </summary>
    Public Sub Click_Save()
        Try
            Dim Num As String
            ' An empty Tag needs add permission and a stored record needs update permission. A
            ' True result from MyPermission aborts the save.
            If M_SAVE.Tag = "" Then
                If MyPermission(FrmRep.PROPERTY_ITEM, Permission.ADD_NEW, UCase(Me.Name)) Then Exit Sub
            Else
                If MyPermission(FrmRep.PROPERTY_ITEM, Permission.UPDATE, UCase(Me.Name)) Then Exit Sub
            End If
            If Permission_Save() Then Exit Sub
            Num = Nothing
            If M_SAVE.Tag = "" Then
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    ' The prefix function is called twice. The id from the P2 = 0 call is checked
                    ' against existing headers, and the save stops if it is taken. The id actually
                    ' stored comes from the P2 = 1 call.
                    Num = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "IC-IU-TEM", "P2", 0)
                    If Exist("dorvolio_ic_iu_form_1", "var_id", {"var_id", "=", Num}, {"internal usage template", Num}, True) Then Exit Sub
                    Num = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "IC-IU-TEM", "P2", 1)
                Else
                    ' The user typed an id instead of keeping the marker. That id must not exist
                    ' yet.
                    Num = T_ID.Text.Trim
                    If Exist("dorvolio_ic_iu_form_1", "var_id", {"var_id", "=", Num}, {"internal usage template", Num}, True) Then Exit Sub

                End If
            Else
                ' An update needs the header to still exist. If another user removed it, the save
                ' stops with a warning.
                Num = T_ID.Text.Trim
                If Not Exist("dorvolio_ic_iu_form_1", "var_id", {"var_id", "=", Num}, New String() {}, False) Then
                    Loading_Message(MSG_TYPE.WARNING_MESSAGE, MSG_KEY.WARNING_INVALID_SELECT, "Internal Usage Template")
                    Exit Sub
                End If
            End If


            If M_SAVE.Tag = "" Then
                ' The lines are written before the header insert. Both use the same Num.
                Insert_Detail(Num)
                InsertTable("dorvolio_ic_iu_form_1", "var_id", Num, _
                            "var_name", T_REF.Text.Trim, _
                            "var_desc", T_REM.Text.Trim, _
                            "var_create", UID, _
                            "dat_create", Now)
                ' From now on, saves of this record take the update branch.
                M_SAVE.Tag = "SAVE"
                T_ID.Text = Num
                MyLog(ModuleType.IC_IU_TEMPLATE, ActionType.INSERT_ACTION, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.COMPLETE_MESSAGE, MSG_KEY.COMPLETE_INSERT, "internal usage template", Num)
            Else
                Insert_Detail(Num)
                UpdateTable("dorvolio_ic_iu_form_1", {"var_id", "=", Num}, _
                            "var_name", T_REF.Text.Trim, _
                            "var_desc", T_REM.Text.Trim)
                MyLog(ModuleType.IC_IU_TEMPLATE, ActionType.UPDATE_ACTION, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.COMPLETE_MESSAGE, MSG_KEY.COMPLETE_UPDATE, "internal usage template", Num)
            End If
            ' Points the navigation index at the saved record and then runs the B_N handler. That
            ' reloads the header fields and grid through Pagination.
            ARR_INDEX(FrmRep.IC_IU_TEMPLATE) = INDEX_NUM("dorvolio_ic_iu_form_1", Num, "")
            B_N.PerformClick()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MESSAGE, MSG_KEY.ERROR_COM_REF_CORE, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Nothing happens unless the id in T_ID exists. After confirmation, the header and all its
    ''' lines are removed, and M_NEW resets the form.
    ''' </summary>
    Public Sub Click_Delete()
        Try
            If MyPermission(FrmRep.PROPERTY_ITEM, Permission.DELETE, UCase(Me.Name)) Then Exit Sub
            If Exist("dorvolio_ic_iu_form_1", "var_id", {"var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                If Loading_Message(MSG_TYPE.QUESTION_MESSAGE, MSG_KEY.QUESTION_DELETE, "internal usage template", _
                                   T_ID.Text.Trim) = False Then Exit Sub
                DeleteTable("dorvolio_ic_iu_form_1", {"var_id", "=", T_ID.Text.Trim})
                DeleteTable("dorvolio_ic_iu_form_2", {"var_id", "=", T_ID.Text.Trim})
                MyLog(ModuleType.IC_IU_TEMPLATE, ActionType.DELETE_ACTION, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.COMPLETE_MESSAGE, MSG_KEY.COMPLETE_DELETE, "internal usage template", T_ID.Text.Trim)
                M_NEW.PerformClick()
            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MESSAGE, MSG_KEY.ERROR_COM_REF_CORE, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' The report receives the template id and the form code as its two parameters, in the order
    ''' given in the comment.
    ''' </summary>
    Public Sub Click_Preview()
        If MyPermission(FrmRep.PROPERTY_ITEM, Permission.PRINT, UCase(Me.Name)) Then Exit Sub
        Dim Frm As New Rep1.RPT_TF

        Dim FRM_PARENT As Rep1.RPT_TF
        FRM_PARENT = Frm
        With FRM_PARENT
            .Text = "Internal Usage Template"
            '@P_VAR_ID AS VARCHAR(50), @P_FORM AS VARCHAR(50)
            .Param.Add(T_ID.Text.Trim)
            .Param.Add("IC-IU-TEM")
            .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' Loads the chosen template's header and lines, then restores the id that was shown before.
    ''' Example: if T_ID was "***NEW***", Exist fails, and the copied content stays unsaved under
    ''' the marker. If T_ID was a stored id, the Tag becomes non-empty, so the next save overwrites
    ''' that record with the copied content.
    ''' </summary>
    Public Sub Click_Copy_From()
        ' Captured before B_N runs, because the reload replaces T_ID with the source template's
        ' id.
        Dim Num As String = T_ID.Text.Trim
        Using D As New DIALOG
        With D
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_IU_TEM"
            .Pro_Param.Add("")
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                ARR_INDEX(FrmRep.IC_IU_TEMPLATE) = INDEX_NUM("dorvolio_ic_iu_form_1", R.Cells(0).Value, "")
                B_N.PerformClick()
                If Exist("dorvolio_ic_iu_form_1", "var_id", {"var_id", "=", Num}, {"internal usage template", Num}, False) Then
                    M_SAVE.Tag = "Save"
                    T_ID.Text = Num
                Else
                    T_ID.Text = "***NEW***"
                    M_SAVE.Tag = ""
                End If
                ' The loaded position belongs to the source template, so it is cleared to keep
                ' navigation from treating the copy as that record.
                ARR_INDEX(FrmRep.IC_IU_TEMPLATE) = -1
                Enable(True)
                EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH)
            End If
        End With
        End Using
    End Sub
    ''' <summary>
    ''' Keeps the current header text and lines but marks them as a new record. The next save
    ''' inserts them under a fresh number, and existing Line values are kept by Insert_Detail.
    ''' </summary>
    Public Sub Click_Copy_To()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ARR_INDEX(FrmRep.IC_IU_TEMPLATE) = -1
        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH)
    End Sub
    ''' <summary>
    ''' Returns True when the save must stop. The checks run in this order: line numbers, active
    ''' items, item/unit pairs, then negative quantities. Each failed check focuses the first bad
    ''' cell it finds.
    ''' </summary>
    Public Function Permission_Save() As Boolean

        ''''Check Linenumber

        DGV.EndEdit()
        DGV.Select()
        If InvalidLineNumber(DGV) Then Return True

        ' Item ids from column 0 of every real row. The grid's blank new-entry row is skipped.
        Dim Num_ITEM As String() = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) _
            Where Not r.IsNewRow Select NullOK(r.Cells(0).Value)).ToArray

        Dim dt As DataTable
        dt = GetTable("dorvolio_mt_ite", "var_id", Nothing, {"tin_inactive", "=", 0, "AND", "var_id", "IN", Num_ITEM})
        ' The key on var_id lets Rows.Find test each row's item against the active items returned.
        dt.PrimaryKey = {dt.Columns(0)}

        Dim BadCell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) _
           Where Not r.IsNewRow And IsNothing(dt.Rows.Find(r.Cells(0).Value)) Select r.Cells(0)).FirstOrDefault

        If Not IsNothing(BadCell) Then
            Loading_Message(MSG_TYPE.WARNING_MESSAGE, MSG_KEY.WARNING_INVALID_SELECT, "Item")
            DGV.CurrentCell = BadCell
            Return True
        End If

        ' Every stored item/unit pair is loaded. The two-column key lets a row's item (column 0)
        ' and unit (column 3) be matched together.
        dt = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid", Nothing, Nothing)
        dt.PrimaryKey = {dt.Columns(0), dt.Columns(1)}

        BadCell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) _
            Where Not r.IsNewRow And IsNothing(dt.Rows.Find({r.Cells(0).Value, r.Cells(3).Value})) Select r.Cells(3)).FirstOrDefault

        If Not IsNothing(BadCell) Then
            Loading_Message(MSG_TYPE.WARNING_MESSAGE, MSG_KEY.WARNING_INVALID_SELECT, "Unit of Measure")
            DGV.CurrentCell = BadCell
            Return True
        End If

        ''Check Negative Value
        BadCell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) _
            Where Not r.IsNewRow And ToDouble(r.Cells(4).Value, P_DEC_QTY_FUN) < 0 Select r.Cells(4)).FirstOrDefault
        If Not IsNothing(BadCell) Then
            MsgBox("You cannot input negative quantity.", MsgBoxStyle.Exclamation, AppMsg)
            DGV.CurrentCell = BadCell
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Gives line numbers to rows that lack one, rebuilds Ds.Tables(0) from the grid, removes the
    ''' stored lines for Num, then inserts the rebuilt rows through Da(0).
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)
        Dim Line As Integer
        Dim rr = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) _
            Select r.Cells("Line").Value).Max
        If rr IsNot Nothing Then
            Line = rr
        Else
            Line = 0
        End If
        ' Clearing first means only the current grid rows are present. Each row added after this
        ' is in the Added state, so Update issues inserts.
        Ds.Tables(0).Rows.Clear()
        Call (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) _
            Where Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                     ' An empty or zero Line counts as missing and takes
                                                     ' the next number. Existing numbers are never
                                                     ' renumbered.
                                                     If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                                                         Line += 1
                                                         r.Cells("Line").Value = Line
                                                     End If
                                                     ' Column order must match the "dorvolio_ic_iu_form_2"
                                                     ' adapter table. The second value is the row's grid
                                                     ' position, the last is the kept line number, and
                                                     ' cells 0, 2, 3 and 4 are item, a further column,
                                                     ' unit and quantity.
                                                     Ds.Tables(0).Rows.Add(Num, _
                                                                           r.Index + 1, _
                                                                           r.Cells(0).Value, _
                                                                           r.Cells(2).Value, _
                                                                           r.Cells(3).Value, _
                                                                           ToDouble(r.Cells(4).Value, P_DEC_QTY_FUN), _
                                                                           r.Cells("Line").Value)
                                                 End Sub)
        ' Creating the builder on Da(0) gives the adapter the generated commands that Update
        ' needs. The variable itself is not used again.
        Dim Cmd As New MySqlCommandBuilder(Da(0))
        ' The stored lines are removed before the inserts, so the table ends up holding exactly
        ' the grid's rows.
        DeleteTable("dorvolio_ic_iu_form_2", {"var_id", "=", Num})
        Da(0).Update(Ds.Tables(0))
    End Sub
    ''' <summary>
    ''' Clears the grid, then stops if the header does not exist, leaving the Tag and menus
    ''' unchanged. Otherwise each result row's ItemArray is added in column order, the record is
    ''' marked stored, and the attachment icon is refreshed.
    ''' </summary>
    Public Sub Pagination(ByVal Num As String)
        DGV.Rows.Clear()
        If Exist("dorvolio_ic_iu_form_1", "var_id", {"var_id", "=", Num}, New String() {}, False) = False Then Exit Sub
        Dim DSet As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", _
                                         "P1", "IC-IU-TEM", "P2", "IC-IU-TEM", "P3", Num)
        Call (From r As DataRow In DSet.Tables(0).Rows.Cast(Of DataRow) _
            ).ToList.ForEach(Sub(r)
                                 DGV.Rows.Add(r.ItemArray)
                             End Sub)
        M_SAVE.Tag = "SAVE"
        BTN_GRID.Visible = False
        Enable(True)
        MyStatus()
        MyAttachFile("IC_IU_TEM\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub
    Public Sub MyStatus()
        EnableCtrl(True, M_SAVE, M_DELETE, M_PRINT, M_ATTACH, M_COPY, M_COPY_1, M_COPY_2)
    End Sub
    ''' <summary>
    ''' Returns a two-element list: the first value from the procedure's first table (or ""), then
    ''' the first value from its second table (or 0). Callers here read only element 0 as the
    ''' default unit.
    ''' </summary>
    Public Function MyDefUomAndPrice(ByVal P3 As String, ByVal P4 As String) As List(Of Object)

        Dim Result As List(Of Object) = New List(Of Object)
        Dim DSet As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM", _
                                         "P1", "IC-IU", "P2", "", "P3", P3, "P4", P4, "P5", "", "P6", T_CUR.Text.Trim)
        If DSet.Tables(0).Rows.Count > 0 Then
            Result.Add(DSet.Tables(0).Rows(0).Item(0))
        Else
            Result.Add("")
        End If
        If DSet.Tables(1).Rows.Count > 0 Then
            Result.Add(DSet.Tables(1).Rows(0).Item(0))
        Else
            Result.Add(0)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Each navigation button calls its MOVE_ helper, which fills the Ctr controls, and then the
    ''' grid is reloaded for the id that T_ID now shows.
    ''' </summary>
    Public Sub Pagination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.IC_IU_TEMPLATE, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.IC_IU_TEMPLATE, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.IC_IU_TEMPLATE, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.IC_IU_TEMPLATE, Ctr, Cond, 0)
            End If
            Pagination(T_ID.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MESSAGE, MSG_KEY.ERROR_COM_REF_CORE, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Routes every menu item to its handler. Attach opens the upload form for this id and
    ''' afterwards refreshes the attachment icon.
    ''' </summary>
    Public Sub Menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_PRINT.Click, _
        M_COPY_1.Click, M_COPY_2.Click, M_ATTACH.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_PRINT Then
            Click_Preview()
        ElseIf sender Is M_COPY_1 Then
            Click_Copy_To()
        ElseIf sender Is M_COPY_2 Then
            Click_Copy_From()
        ElseIf sender Is M_ATTACH Then
            Using frm1 As New MT.MT_UPLOAD
            With frm1
                .Param.Add("IC_IU_TEM")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                MyAttachFile("IC_IU_TEM\" & T_ID.Text.Trim, "", M_ATTACH)
            End With
            End Using
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Opens the template dialog filtered by the current T_ID text. Choosing a row loads that
    ''' template through B_N.
    ''' </summary>
    Public Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_ID.Click
        Try
            If sender Is B_ID Then
                Using D As New DIALOG
                With D
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_IU_TEM"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                        ARR_INDEX(FrmRep.IC_IU_TEMPLATE) = INDEX_NUM("dorvolio_ic_iu_form_1", R.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
                End Using
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MESSAGE, MSG_KEY.ERROR_COM_REF_CORE, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' On Enter, an embedded SHOW popup opens just below T_ID and stretches to the grid's right
    ''' edge. No matches closes it with a warning, and exactly one match is applied at once.
    ''' </summary>
    Public Sub TextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles T_ID.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then
                Dim Frm As New SHOW
                With Frm
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
                    .Location = New Point(sender.Left, sender.Bottom - 1)
                    .Width = Me.DGV.Right - sender.Left


                    Dim SDGV As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    ' The handlers are attached to each new popup instance. They share CTRL to
                    ' know which field to fill.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler SDGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler SDGV.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew
                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_IU_TEM"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    End If


                    With Frm
                        ' Because TopLevel is False, the popup must be added to Controls before it
                        ' is shown. The handlers find it again by the key "SHOW".
                        Me.Controls.Add(Frm)
                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        Select Case .DGV.RowCount
                            Case 0
                                .Close()
                                Loading_Message(MSG_TYPE.WARNING_MESSAGE, MSG_KEY.WARNING_NO_Record)
                            Case 1
                                DoubleClick_KeyPress(SDGV)
                        End Select
                    End With
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MESSAGE, MSG_KEY.ERROR_COM_REF_CORE, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' BTN_GRID.Tag holds the current column's name. Item Id and Uom Id open lookup dialogs, and
    ''' Description opens a text editor for the cell.
    ''' </summary>
    Public Sub BTN_GRID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            Dim rr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Item Id"
                    Using F As New DIALOG
                    With F
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        ' OK fills the item id, item name and default unit. Yes goes to creating a
                        ' new item instead.
                        .Pro_Param.Add(rr.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                                rr.Cells("Item Id").Value = R.Cells(0).Value
                                rr.Cells("Item Name").Value = R.Cells(1).Value
                                Dim DefUom As List(Of Object) = MyDefUomAndPrice(rr.Cells("Item Id").Value, "")
                                rr.Cells("Uom Id").Value = DefUom(0)
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewItem(True, rr)
                        End Select
                    End With
                    End Using
                Case "Description"
                    Dim C As DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                    ' The edited description is written back with trailing spaces trimmed, and
                    ' only on OK.
                    Using D As New DESC(NullOK(C.Value).TrimEnd)
                    If D.ShowDialog = Windows.Forms.DialogResult.OK Then
                        C.Value = D.T_DESC.Text.TrimEnd
                    End If
                    End Using
                Case "Uom Id"
                    Using F As New DIALOG
                    With F
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        .Pro_Param.Add(NullOK(rr.Cells("Uom Id").Value))
                        .Pro_Param.Add(NullOK(rr.Cells("Item Id").Value))
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                                rr.Cells("Uom Id").Value = R.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                ' Yes from the unit dialog opens the item's unit page to add a
                                ' unit.
                                MyAddNewItem(False, rr)
                        End Select
                    End With
                    End Using

            End Select
            ' Commits the changed cells and returns focus to the grid.
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MESSAGE, MSG_KEY.ERROR_COM_REF_CORE, ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' The grid can hand out the same editing TextBox again. Removing the handler before adding it
    ''' keeps a single KeyDown subscription.
    ''' </summary>
    Public Sub DGV_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing

        If TypeOf e.Control Is TextBox Then
            TXT_GRID = TryCast(e.Control, TextBox)
            If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
            AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If

    End Sub
    Public Sub OnKeyDownCell(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            ' F5 acts like the grid button. F12 opens an embedded lookup under or over the edited
            ' cell.
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim Frm As New SHOW
                With Frm
                    .TopLevel = False
                    .Pro_TextBox = TXT_GRID
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom

                    Dim SDGV As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler SDGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler SDGV.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew
                    ' Item Name and Description get no popup. Any other column moves the current
                    ' cell to the first cell of the last row instead.
                    Select Case TXT_GRID.Tag
                        Case "Item Id"
                            CTRL = CTRL_KEYPRESS.T_ITE
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Uom Id"
                            CTRL = CTRL_KEYPRESS.T_ITE_UOM
                            Dim rr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add(NullOK(rr.Cells(0).Value))
                        Case "Item Name", "Description"
                            Exit Sub
                        Case Else
                            If DGV.RowCount > 0 Then
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                Exit Sub
                            End If
                    End Select

                    With Frm
                        Me.Controls.Add(Frm)
                        ' If the cell is in the lower half of the grid, the popup fills the space
                        ' above it from the grid's top. Otherwise it fills the space from just
                        ' under the cell to the bottom. Example: with a grid height of 400 and
                        ' bound.Y of 250, 250 > 200, so the popup is 250 high at the grid's top.
                        Dim bound As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        If bound.Y > (DGV.Height / 2) Then
                            .Size = New Size(DGV.Width - bound.Left, bound.Y)
                            .Location = New Point(bound.X + DGV.Left, 0 + DGV.Top)
                        Else
                            .Size = New Size(DGV.Width - bound.Left, DGV.Height - bound.Bottom + 1)
                            .Location = New Point(bound.X + DGV.Left, bound.Y + bound.Height - 1 + DGV.Top)
                        End If
                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        Select Case .DGV.RowCount
                            Case 0
                                .Close()
                                Loading_Message(MSG_TYPE.WARNING_MESSAGE, MSG_KEY.WARNING_NO_Record)
                            Case 1
                                DoubleClick_KeyPress(SDGV)
                        End Select
                    End With
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MESSAGE, MSG_KEY.ERROR_COM_REF_CORE, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Closes the popup first, then opens the item form in item mode or unit mode according to
    ''' CTRL. In the T_ID case nothing else happens.
    ''' </summary>
    Public Sub Temp_AddNew(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Frm As Form = TryCast(Me.Controls("SHOW"), Form)
        Frm.Close()
        Me.Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ITE
                MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE_UOM
                MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))

        End Select
    End Sub
    ''' <summary>
    ''' Clicks on header cells, where an index is -1, are ignored.
    ''' </summary>
    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If

    End Sub
    Public Sub Temp_GridView_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select

    End Sub
    ''' <summary>
    ''' Focus goes back to T_ID for template lookups and to the grid for cell lookups.
    ''' </summary>
    Public Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case Else
                DGV.Focus()
                DGV.Select()
        End Select

    End Sub
    ''' <summary>
    ''' Applies the popup's selected row to the target named by CTRL and then closes the popup. With
    ''' no selected row, nothing happens and the popup stays open.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim Frm As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim SDGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If SDGV.SelectedRows.Count > 0 Then
            Dim r As DataGridViewRow = SDGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' A template pick loads that template the same way navigation does, through
                    ' B_N.
                    ARR_INDEX(FrmRep.IC_IU_TEMPLATE) = INDEX_NUM("dorvolio_ic_iu_form_1", r.Cells(0).Value, "")
                    B_N.PerformClick()
                    Frm.Close()
                Case CTRL_KEYPRESS.T_ITE
                    Dim rr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    rr.Cells("Item Id").Value = r.Cells(0).Value
                    rr.Cells("Item Name").Value = r.Cells(1).Value
                    ' An item pick also replaces the row's unit with the item's default unit.
                    Dim DefUom As List(Of Object) = MyDefUomAndPrice(rr.Cells("Item Id").Value, "")
                    rr.Cells("Uom Id").Value = DefUom(0)
                    Frm.Close()
                Case CTRL_KEYPRESS.T_ITE_UOM
                    Dim rr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    rr.Cells("Uom Id").Value = r.Cells(0).Value
                    Frm.Close()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' F5 on the grid outside edit mode opens the same lookup as the grid button.
    ''' </summary>
    Public Sub DGV_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                BTN_GRID.PerformClick()
            Case Keys.Enter

        End Select
    End Sub


    Public Sub IC_IU_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub
    ''' <summary>
    ''' When a Lot Number is entered, it is looked up by name among batches for the row's location
    ''' and item. A match stores the lot id in Lot and the stored name in the cell. No match clears
    ''' both cells. A blank entry clears only Lot.
    ''' </summary>
    Public Sub DGV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            If DGV.Columns(e.ColumnIndex).Name = "Lot Number" Then
                Dim T As String = NullOK(DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                If T <> "" Then
                    Dim D As DataTable = GetTable("dorvolio_sys_lot T1 INNER JOIN dorvolio_sl_ic_batch T2 ON T1.int_lotid = T2.int_lotid", _
                                                  "T1.int_lotid, T1.var_name", Nothing, _
                                                  {"T1.var_name", "=", T, "AND", "T2.var_locid", "=", NullOK(DGV.Rows(e.RowIndex).Cells("Location Id").Value), _
                                                   "AND", "T2.var_itemid", "=", NullOK(DGV.Rows(e.RowIndex).Cells("Item Id").Value)}, Nothing, Nothing)
                    If D.Rows.Count > 0 Then
                        DGV.Rows(e.RowIndex).Cells("Lot").Value = D(0).Item(0)
                        DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = D(0).Item(1)
                    Else
                        DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing
                        DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Nothing
                    End If
                Else
                    DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing
                End If
            End If
        End If
    End Sub

End Class
