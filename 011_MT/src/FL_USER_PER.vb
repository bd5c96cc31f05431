' Edits one role's permissions. Load_Permission calls a stored procedure and fills three grids:
' form permissions, report permissions and other permissions. It turns the flag columns into
' checkboxes and greys out form cells that a fourth result table marks as unavailable. The K_ALL
' checkbox is kept in step with the grid on the current tab, and CheckAll sets or clears every
' editable flag. On save, the role row is inserted or updated according to Action. Every grid row
' is then copied into the adapter-bound tables, the role's old permission rows are deleted, and
' the new rows are written through the three adapters.
Imports System.Windows.Forms.DataGridViewCell
Imports System.Windows.Forms.DataGridViewColumn
Imports System.Windows.Forms.DataGridViewRow
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine, CrystalDecisions.Shared
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Public Class FL_USER_PER
    ''' <summary>
    ''' ADD and DUP both insert a new role under the next free id. EDIT updates the role whose id is
    ''' held in T_NAME.Tag.
    ''' </summary>
    Enum Mode
        ADD
        EDIT
        DUP
    End Enum

    ''' <summary>
    ''' There are three adapters, and SAVE_Click pairs Da(0), Da(1) and Da(2) with Ds.Tables(0), (1)
    ''' and (2) for the form, report and other permission tables.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' Set by any data-cell change, and by CheckAll on tabs 1 and 2. It is cleared only after a
    ''' save succeeds, and while it is True, closing the form asks whether to save.
    ''' </summary>
    Dim Edited As Boolean
    ''' <summary>
    ''' Starts True so that CheckAll does nothing until Load_Permission has filled the grids. It is
    ''' also True for the length of a tab switch.
    ''' </summary>
    Dim IsTabSelectedIndexChanged As Boolean = True
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_user_per_frm", "dorvolio_user_per_rep", "dorvolio_user_per_oth"}, "FL_USER_PER", {}, Ds)
    End Sub

    ''' <summary>
    ''' Builds a copy of the form-permission result with no rows. Every column after index 3 is
    ''' retyped to Boolean so the grid shows checkboxes, and the rows are then copied across, with
    ''' their values converted to the new column types. If a copy fails, the table is returned with
    ''' the rows added so far.
    ''' </summary>
    Public Function TableFrm(DT As DataTable) As DataTable
        Dim DTable As DataTable = DT.Clone
        DTable.Rows.Clear()
        Try
            ' Columns can only be retyped while a table has no rows, so this runs on the empty
            ' clone before any row is added.
            DTable.Columns.Cast(Of DataColumn).Where(Function(C) DTable.Columns.IndexOf(C) > 3).ToList.ForEach(Sub(C) C.DataType = GetType(Boolean))
            DT.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) DTable.Rows.Add(r.ItemArray))

            Return DTable
        Catch ex As Exception

            Return DTable
        End Try
    End Function

    ''' <summary>
    ''' Same conversion as TableFrm: the first four columns keep their types and the rest become
    ''' Boolean. In DGV2, only column 4 is treated as a flag.
    ''' </summary>
    Public Function TableRep(DT As DataTable) As DataTable
        Dim DTable As DataTable = DT.Clone
        DTable.Rows.Clear()
        Try
            DTable.Columns.Cast(Of DataColumn).Where(Function(C) DTable.Columns.IndexOf(C) > 3).ToList.ForEach(Sub(C) C.DataType = GetType(Boolean))
            DT.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) DTable.Rows.Add(r.ItemArray))

            Return DTable
        Catch ex As Exception

            Return DTable
        End Try
    End Function

    ''' <summary>
    ''' Only the first two columns keep their types here. From index 2 on the columns become
    ''' Boolean, and DGV3 treats column 2 as its single flag.
    ''' </summary>
    Public Function TableOth(DT As DataTable) As DataTable
        Dim DTable As DataTable = DT.Clone
        DTable.Rows.Clear()
        Try
            DTable.Columns.Cast(Of DataColumn).Where(Function(C) DTable.Columns.IndexOf(C) > 1).ToList.ForEach(Sub(C) C.DataType = GetType(Boolean))
            DT.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) DTable.Rows.Add(r.ItemArray))

            Return DTable
        Catch ex As Exception

            Return DTable
        End Try
    End Function
    ''' <summary>
    ''' Enabling restores the owning column's default colours. Disabling makes the cell read-only
    ''' and paints the back, fore and selection colours the same grey with a flat style, so the
    ''' check mark no longer shows. Disabling expects a checkbox cell, which is the only kind
    ''' Load_Permission passes.
    ''' </summary>
    Public Sub MyEnableCell(ByVal dc As DataGridViewCell, ByVal enabled As Boolean)
        ' Set the value of the cell to read-only status.   
        dc.ReadOnly = Not enabled

        ' If the cell is enabled, use the default background color;  
        ' otherwise, use the available "read-only" color.   
        If enabled Then
            dc.Style.SelectionBackColor = dc.OwningColumn.DefaultCellStyle.SelectionBackColor
            dc.Style.BackColor = dc.OwningColumn.DefaultCellStyle.BackColor
            dc.Style.ForeColor = dc.OwningColumn.DefaultCellStyle.ForeColor
        Else
            TryCast(dc, DataGridViewCheckBoxCell).FlatStyle = FlatStyle.Flat
            dc.Style.SelectionBackColor = Color.LightGray
            dc.Style.BackColor = Color.LightGray
            dc.Style.ForeColor = Color.LightGray
        End If
    End Sub
    ''' <summary>
    ''' P1 is the role id taken from T_NAME.Tag, and P2 is Custom_Client. Result sets 0 to 2 feed
    ''' the three grids. Result set 3 holds, per module, which of the ten form flags may be used.
    ''' </summary>
    Public Sub Load_Permission(ByVal P1 As String)
        With Me
            Dim PerDs As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PER", "P1", P1, "P2", Custom_Client)
            .DGV1.DataSource = TableFrm(PerDs.Tables(0))
            .DGV2.DataSource = TableRep(PerDs.Tables(1))
            .DGV3.DataSource = TableOth(PerDs.Tables(2))

            ' Sorting is switched off in all three grids so the row order stays as loaded.
            .DGV1.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(C) C.SortMode = DataGridViewColumnSortMode.NotSortable)
            .DGV2.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(C) C.SortMode = DataGridViewColumnSortMode.NotSortable)
            .DGV3.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(C) C.SortMode = DataGridViewColumnSortMode.NotSortable)

            ' A key on the first column lets Rows.Find look up each grid row by its var_modid.
            ' Every module in DGV1 needs a row there, or the lookup throws and Form_Load shows the
            ' exception.
            PerDs.Tables(3).PrimaryKey = {PerDs.Tables(3).Columns(0)}
            For Each r As DataGridViewRow In .DGV1.Rows
                ' Availability column j controls grid cell j+3. For example, j=1 maps to cell 4
                ' and j=10 to cell 13, so a False at column 1 greys out cell 4 for that module.
                For j As Integer = 1 To 10
                    .MyEnableCell(r.Cells(j + 3), ToBoolean(PerDs.Tables(3).Rows.Find(r.Cells("var_modid").Value)(j)))
                Next
            Next

            ' A row counts as complete when each of cells 4 to 13 is either checked or read-only.
            ' K_ALL is ticked only when every row counts. For example, with 5 rows and one
            ' enabled, unchecked cell, the count is 4 and K_ALL is cleared. An empty grid gives 0
            ' = 0, so K_ALL is ticked.
            Dim SelectedRowCount = (From T As DataGridViewRow In .DGV1.Rows
                                    Where (CBool(T.Cells(4).Value) Or T.Cells(4).ReadOnly) And
                                (CBool(T.Cells(5).Value) Or T.Cells(5).ReadOnly) And
                               (CBool(T.Cells(6).Value) Or T.Cells(6).ReadOnly) And
                              (CBool(T.Cells(7).Value) Or T.Cells(7).ReadOnly) And
                                  (CBool(T.Cells(8).Value) Or T.Cells(8).ReadOnly) And
                                  (CBool(T.Cells(9).Value) Or T.Cells(9).ReadOnly) And
                       (CBool(T.Cells(10).Value) Or T.Cells(10).ReadOnly) And
                       (CBool(T.Cells(11).Value) Or T.Cells(11).ReadOnly) And
                       (CBool(T.Cells(12).Value) Or T.Cells(12).ReadOnly) And
                       (CBool(T.Cells(13).Value) Or T.Cells(13).ReadOnly)).Count
            If SelectedRowCount = .DGV1.RowCount Then
                .K_ALL.Checked = True
            Else
                .K_ALL.Checked = False
            End If
            ' Lets CheckAll act from this point on.
            .IsTabSelectedIndexChanged = False
        End With
    End Sub
    ''' <summary>
    ''' T_NAME.Tag must already hold the role id, because Load_Permission reads it before any column
    ''' set-up runs.
    ''' </summary>
    Public Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            MyIcon(Me)
            Load_Permission(T_NAME.Tag)
            ' The first four columns are descriptive and read-only, so only the flag columns 4 to
            ' 13 can be edited.
            Call (From C As DataGridViewColumn In DGV1.Columns Where C.Index < 4).ToList.ForEach(Sub(C) C.ReadOnly = True)
            ' Column 1 and the ten flag columns are centred at 60 pixels. Column 10 is then
            ' widened to 100 below, overriding that width.
            Call (From C As DataGridViewColumn In DGV1.Columns Where ({1, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13}).Contains(C.Index)).ToList.ForEach(Sub(C)
                                                                                                                                                C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                                                                                                                                                C.Width = 60
                                                                                                                                            End Sub)
            DGV1.Columns(10).Width = 100
            DGV1.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            ' Column 0 holds the module id. It is hidden but still read on save as r.Cells(0).
            DGV1.Columns(0).Visible = False
            Call (From C As DataGridViewColumn In DGV2.Columns Where C.Index < 4).ToList.ForEach(Sub(C) C.ReadOnly = True)
            Call (From C As DataGridViewColumn In DGV2.Columns Where ({1, 4}).Contains(C.Index)).ToList.ForEach(Sub(C)
                                                                                                                   C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                                                                                                                   C.Width = 60
                                                                                                               End Sub)
            DGV2.Columns(0).Visible = False
            DGV2.Columns(2).Width = 150
            DGV2.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Call (From C As DataGridViewColumn In DGV3.Columns Where C.Index < 2).ToList.ForEach(Sub(C) C.ReadOnly = True)
            Call (From C As DataGridViewColumn In DGV3.Columns Where ({2}).Contains(C.Index)).ToList.ForEach(Sub(C)
                                                                                                                C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                                                                                                                C.Width = 60
                                                                                                            End Sub)
            DGV3.Columns(0).Visible = False
            DGV3.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Catch ex As Exception
            ' Any failure during load or set-up is shown as a message, and the form stays open.
            Loading_Message(MSG_TYPE.Custom, MSG_KEY.Custom, ex.Message)
        End Try
    End Sub

    Public Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' EndEdit commits a checkbox still being edited, so CellValueChanged can set Edited before
        ' it is tested.
        DGV1.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, AppMsg)
                Case MsgBoxResult.Yes
                    ' Runs the same save as the button. If the save failed, Edited is still True
                    ' and closing is cancelled.
                    M_SAVE.PerformClick()
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.No
                    DialogResult = Windows.Forms.DialogResult.Cancel
                Case MsgBoxResult.Cancel
                    DialogResult = Windows.Forms.DialogResult.None
            End Select
        End If
    End Sub
    Public Sub CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellValueChanged, DGV2.CellValueChanged, DGV3.CellValueChanged
        ' Header cells report -1 for the row or column index, so only real data cells mark the
        ' form as edited.
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then Edited = True
    End Sub
    ''' <summary>
    ''' Handles both the save and close buttons. Setting DialogResult to None on the failure paths
    ''' keeps a modal form open.
    ''' </summary>
    Public Sub SAVE_Click(sender As System.Object, e As System.EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        If sender Is M_SAVE Then
            Try

                If T_NAME.Text.Trim = "" Then
                    MsgBox("The role name cannot be blank. Please specify a role name.", MsgBoxStyle.Exclamation, AppMsg)
                    T_NAME.Focus()
                    DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If
                Select Case Action
                    Case Mode.ADD
                        ' A duplicate role name stops the save before anything is written.
                        If Exist("dorvolio_sys_role", "var_name", {"var_name", "=", T_NAME.Text.Trim}, {"role name", T_NAME.Text.Trim}, True) Then T_NAME.Focus() : DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                        ' The new id is the highest existing int_id plus 1. COALESCE turns an
                        ' empty table's NULL into 0, so the first role gets 1, and if the highest
                        ' id is 7, the new role gets 8.
                        T_NAME.Tag = GetTable("dorvolio_sys_role", "COALESCE(MAX(int_id), 0)", Nothing, Nothing, Nothing, Nothing).Rows(0)(0) + 1
                        InsertTable("dorvolio_sys_role", "int_id", T_NAME.Tag, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_inactive", If(K_INA.Checked, 1, 0))

                        MyLog(ModuleType.UserPermission, ActionType.ADD, T_NAME.Text.Trim)
                        Loading_Message(MSG_TYPE.Transaction, MSG_KEY.Add, "role", T_NAME.Text.Trim)
                    Case Mode.EDIT
                        ' Looks for another role with the same name, excluding this role's own id.
                        ' Keeping the current name therefore does not count as a clash.
                        Dim dt As DataTable = GetTable("dorvolio_sys_role", "var_name", Nothing, {"var_name", "=", T_NAME.Text.Trim, "AND", "int_id", "<>", T_NAME.Tag}, Nothing, Nothing)
                        Dim ExistingName As String = ""
                        If dt.Rows.Count > 0 Then ExistingName = NullOK(dt(0)(0))
                        If ExistingName <> "" Then MsgBox("The role name: '" & T_NAME.Text.Trim & "' is already existed.", MsgBoxStyle.Exclamation, AppMsg) : T_NAME.Focus() : DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                        UpdateTable("dorvolio_sys_role", {"int_id", "=", T_NAME.Tag}, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_inactive", If(K_INA.Checked, 1, 0))

                        MyLog(ModuleType.UserPermission, ActionType.EDIT, T_NAME.Text.Trim)
                        Loading_Message(MSG_TYPE.Transaction, MSG_KEY.Edit, "role", T_NAME.Text.Trim)

                    ' Duplicating inserts a new role under a new id. The permissions shown, loaded
                    ' from the source role, are then saved under that id by the steps below.
                    Case Mode.DUP
                        If Exist("dorvolio_sys_role", "var_name", {"var_name", "=", T_NAME.Text.Trim}, {"role name", T_NAME.Text.Trim}, True) Then T_NAME.Focus() : DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                        T_NAME.Tag = GetTable("dorvolio_sys_role", "COALESCE(MAX(int_id), 0)", Nothing, Nothing, Nothing, Nothing).Rows(0)(0) + 1
                        InsertTable("dorvolio_sys_role", "int_id", T_NAME.Tag, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_inactive", If(K_INA.Checked, 1, 0))

                        MyLog(ModuleType.UserPermission, ActionType.ADD, T_NAME.Text.Trim)
                        Loading_Message(MSG_TYPE.Transaction, MSG_KEY.Add, "role", T_NAME.Text.Trim)
                End Select
                ' Commits pending grid edits so the values copied below are the ones on screen.
                DGV1.EndEdit()
                DGV2.EndEdit()
                DGV3.EndEdit()
                ' Clearing drops the rows instead of marking them deleted. The adapters therefore
                ' see only the rows added next, which are all in the Added state and are written
                ' as inserts.
                Ds.Tables(0).Rows.Clear()
                Ds.Tables(1).Rows.Clear()
                Ds.Tables(2).Rows.Clear()
                ' Each form row is stored as role id, module id from hidden cell 0, then the ten
                ' flags from cells 4 to 13. Greyed-out cells are saved with whatever value they
                ' hold.
                DGV1.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) Ds.Tables(0).Rows.Add(T_NAME.Tag, r.Cells(0).Value, ToBoolean(r.Cells(4).Value), ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value), ToBoolean(r.Cells(7).Value), ToBoolean(r.Cells(8).Value), ToBoolean(r.Cells(9).Value), ToBoolean(r.Cells(10).Value), ToBoolean(r.Cells(11).Value), ToBoolean(r.Cells(12).Value), ToBoolean(r.Cells(13).Value)))
                DGV2.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) Ds.Tables(1).Rows.Add(T_NAME.Tag, r.Cells(0).Value, ToBoolean(r.Cells(4).Value)))
                DGV3.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) Ds.Tables(2).Rows.Add(T_NAME.Tag, r.Cells(0).Value, ToBoolean(r.Cells(2).Value)))

                ' The role's existing permission rows are removed first, so the inserts replace
                ' them instead of adding duplicates.
                DeleteTable("dorvolio_user_per_frm", {"int_id", "=", T_NAME.Tag})
                DeleteTable("dorvolio_user_per_rep", {"int_id", "=", T_NAME.Tag})
                DeleteTable("dorvolio_user_per_oth", {"int_id", "=", T_NAME.Tag})
                Dim Cb As MySqlCommandBuilder
                ' The command builder supplies the insert command that Update needs for the added
                ' rows of each table.
                Cb = New MySqlCommandBuilder(Da(0)) : Da(0).Update(Ds.Tables(0))
                Cb = New MySqlCommandBuilder(Da(1)) : Da(1).Update(Ds.Tables(1))
                Cb = New MySqlCommandBuilder(Da(2)) : Da(2).Update(Ds.Tables(2))
                ' Clearing Edited stops FormClosing from asking again, and OK closes a modal form.
                Edited = False
                DialogResult = Windows.Forms.DialogResult.OK

            Catch ex As Exception
                Loading_Message(MSG_TYPE.Custom, MSG_KEY.Custom, ex.Message)
            End Try
        Else
            DialogResult = Windows.Forms.DialogResult.Cancel
            Close()
        End If
    End Sub
    ''' <summary>
    ''' Handles both single and double content clicks in all three grids and recalculates K_ALL for
    ''' the grid that was clicked.
    ''' </summary>
    Public Sub CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellContentDoubleClick, DGV1.CellContentClick, DGV2.CellContentDoubleClick, DGV2.CellContentClick, DGV3.CellContentDoubleClick, DGV3.CellContentClick
        If sender Is DGV1 Then
            ' A checkbox click does not commit its value straight away. EndEdit commits it so the
            ' count below sees the new state.
            DGV1.EndEdit()
            Dim SelectedRowCount = (From T As DataGridViewRow In DGV1.Rows Where (CBool(T.Cells(4).Value) Or T.Cells(4).ReadOnly) And
                                            (CBool(T.Cells(5).Value) Or T.Cells(5).ReadOnly) And
                                           (CBool(T.Cells(6).Value) Or T.Cells(6).ReadOnly) And
                                          (CBool(T.Cells(7).Value) Or T.Cells(7).ReadOnly) And
                                              (CBool(T.Cells(8).Value) Or T.Cells(8).ReadOnly) And
                                              (CBool(T.Cells(9).Value) Or T.Cells(9).ReadOnly) And
                                   (CBool(T.Cells(10).Value) Or T.Cells(10).ReadOnly) And
                                   (CBool(T.Cells(11).Value) Or T.Cells(11).ReadOnly) And
                                   (CBool(T.Cells(12).Value) Or T.Cells(12).ReadOnly) And
                                   (CBool(T.Cells(13).Value) Or T.Cells(13).ReadOnly)).Count
            If SelectedRowCount = DGV1.RowCount Then
                K_ALL.Checked = True
            Else
                K_ALL.Checked = False
            End If
        ElseIf sender Is DGV2 Then
            DGV2.EndEdit()


            ' Report rows have one flag in cell 4 and no disabled cells, so only the check state
            ' counts.
            Dim SelectedRowCount = (From T As DataGridViewRow In DGV2.Rows Where CBool(T.Cells(4).Value)).Count
            If SelectedRowCount = DGV2.RowCount Then
                K_ALL.Checked = True
            Else
                K_ALL.Checked = False
            End If
        ElseIf sender Is DGV3 Then
            DGV3.EndEdit()

            ' Other-permission rows have one flag, in cell 2.
            Dim SelectedRowCount = (From T As DataGridViewRow In DGV3.Rows Where CBool(T.Cells(2).Value)).Count
            If SelectedRowCount = DGV3.RowCount Then
                K_ALL.Checked = True
            Else
                K_ALL.Checked = False
            End If
        End If
    End Sub
    Public Sub K_MouseClick(sender As Object, e As MouseEventArgs) Handles K_ALL.MouseClick
        ' MouseClick fires only for a real mouse click. Setting K_ALL.Checked from code elsewhere
        ' therefore never reaches CheckAll.
        CheckAll(sender.Checked)
    End Sub

    Public Sub Tab_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TC.SelectedIndexChanged
        ' Blocks CheckAll while K_ALL is recalculated for the newly selected tab. It is released
        ' at the end of this handler.
        IsTabSelectedIndexChanged = True
        Select Case TC.SelectedIndex
            Case 0
                Dim SelectedRowCount = (From T As DataGridViewRow In DGV1.Rows Where (CBool(T.Cells(4).Value) Or T.Cells(4).ReadOnly) And
                                            (CBool(T.Cells(5).Value) Or T.Cells(5).ReadOnly) And
                                           (CBool(T.Cells(6).Value) Or T.Cells(6).ReadOnly) And
                                          (CBool(T.Cells(7).Value) Or T.Cells(7).ReadOnly) And
                                              (CBool(T.Cells(8).Value) Or T.Cells(8).ReadOnly) And
                                              (CBool(T.Cells(9).Value) Or T.Cells(9).ReadOnly) And
                                   (CBool(T.Cells(10).Value) Or T.Cells(10).ReadOnly) And
                                   (CBool(T.Cells(11).Value) Or T.Cells(11).ReadOnly) And
                                   (CBool(T.Cells(12).Value) Or T.Cells(12).ReadOnly) And
                                   (CBool(T.Cells(13).Value) Or T.Cells(13).ReadOnly)).Count
                If SelectedRowCount = DGV1.RowCount Then K_ALL.Checked = True Else K_ALL.Checked = False

            Case 1
                Dim SelectedRowCount = (From T As DataGridViewRow In DGV2.Rows Where CBool(T.Cells(4).Value)).Count
                If SelectedRowCount = DGV2.RowCount Then K_ALL.Checked = True Else K_ALL.Checked = False

            Case 2
                Dim SelectedRowCount = (From T As DataGridViewRow In DGV3.Rows Where CBool(T.Cells(2).Value)).Count
                If SelectedRowCount = DGV3.RowCount Then K_ALL.Checked = True Else K_ALL.Checked = False
        End Select
        IsTabSelectedIndexChanged = False
    End Sub
    ''' <summary>
    ''' Acts on the grid of the selected tab, and only while IsTabSelectedIndexChanged is False.
    ''' </summary>
    Public Sub CheckAll(Checked As Boolean)
        If IsTabSelectedIndexChanged = False Then
            Select Case TC.SelectedIndex
                Case 0
                    Dim dt As DataTable = TryCast(DGV1.DataSource, DataTable)

                    ' On the form tab, only Boolean cells that are not read-only are changed, so
                    ' greyed-out permissions keep their values. Writing through the grid cells
                    ' raises CellValueChanged, which sets Edited.
                    Dim Cells = From theRow As DataGridViewRow In DGV1.Rows.Cast(Of Object)()
                                From theCell As DataGridViewCell In theRow.Cells.Cast(Of Object)()
                                Where theCell.ValueType Is GetType(Boolean) And theCell.ReadOnly = False
                                Select theCell

                    Cells.ToList.ForEach(Sub(Cell As DataGridViewCell) Cell.Value = Checked)
                    DGV1.DataSource = dt

                Case 1
                    Dim dt As DataTable = TryCast(DGV2.DataSource, DataTable)
                    ' These two tabs write straight into the bound DataTable's flag column, so
                    ' Edited is set explicitly.
                    dt.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow) r(4) = Checked)
                    Edited = True
                    DGV2.DataSource = dt
                Case 2

                    Dim dt As DataTable = TryCast(DGV3.DataSource, DataTable)
                    dt.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow) r(2) = Checked)
                    Edited = True
                    DGV3.DataSource = dt
            End Select
        End If
    End Sub

#Region "Property"
    ''' <summary>
    ''' Set by the caller before the form is shown. SAVE_Click branches on it to insert, update or
    ''' duplicate the role.
    ''' </summary>
    Property Action As Mode
    Private WithEvents BTN_GRID As Button
#End Region
End Class
