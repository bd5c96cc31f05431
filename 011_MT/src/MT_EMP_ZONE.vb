' Edits the set of zone rows saved for one employee, whose id the caller must put in Param(0)
' before the form loads. MyLoadData fills DGV1 and DGV2 from the first and second result sets of a
' stored procedure, each with a Boolean check column in front. B_ADD and B_REMOVE move checked
' rows between the two grids, and MyEnableAssign enables each button only while its source grid
' has a checked row. Save replaces all of the employee's stored rows with the rows left in DGV2.
Imports CustomClass.CustomModule
Public Class MT_EMP_ZONE
    Public Property Param As List(Of Object)
    ''' <summary>
    ''' 0:mt_emp_zone
    ''' </summary>
    ''' <remarks></remarks>
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Private Ds As DataSet
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Param = New List(Of Object)()
        ' Da(0) is the adapter that later writes Ds.Tables(0) on save.
        Da = MySqlDataAdapter({"dorvolio_mt_emp_zone"}, "MT_EMP_ZONE", New String() {}, Ds)
    End Sub
    Sub MyLoadData()
        Try
            Dim _Ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_MT_EMP_ZONE", "P1", Param(0))
            Dim Temp As New DataTable
            Temp = _Ds.Tables(0).Clone
            Temp.Rows.Clear()
            ' The clone has no rows yet, so the column type can still change. It must become
            ' Boolean before rows are imported so that the grid shows check boxes.
            Temp.Columns(0).DataType = GetType(Boolean)
            _Ds.Tables(0).AsEnumerable.ToList.ForEach(Sub(r) Temp.ImportRow(r))
            DGV1.DataSource = Temp

            Temp = New DataTable
            ' The second result set is loaded into a copy of the first set's schema, so both sets
            ' must have the same column layout.
            Temp = _Ds.Tables(0).Clone
            Temp.Rows.Clear()
            Temp.Columns(0).DataType = GetType(Boolean)
            _Ds.Tables(1).AsEnumerable.ToList.ForEach(Sub(r) Temp.ImportRow(r))
            DGV2.DataSource = Temp
            DGV1.Columns(0).Name = "" : DGV1.Columns(0).HeaderText = ""
            DGV2.Columns(0).Name = "" : DGV2.Columns(0).HeaderText = ""
            DGV1.Columns(0).Width = 60
            DGV1.Columns(1).Width = 150
            DGV1.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DGV2.Columns(0).Width = 60
            DGV2.Columns(1).Width = 150
            DGV2.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            ' Only the check column stays editable.
            DGV1.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Index > 0).ToList.ForEach(Sub(c) c.ReadOnly = 1)
            DGV2.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Index > 0).ToList.ForEach(Sub(c) c.ReadOnly = 1)
            MyEnableAssign()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.information, 9, ex.Message)
        End Try
    End Sub
    Sub MyEnableAssign()
        ' The count of checked rows decides the button state. For example, two checked rows in
        ' DGV1 enable B_ADD, and none disable it.
        Dim c As Integer = DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) ToBoolean(r.Cells(0).Value)).Count
        If c > 0 Then B_ADD.Enabled = True Else B_ADD.Enabled = False
        c = DGV2.Rows.Cast(Of DataGridViewRow).Where(Function(r) ToBoolean(r.Cells(0).Value)).Count
        If c > 0 Then B_REMOVE.Enabled = True Else B_REMOVE.Enabled = False
    End Sub
    Sub MT_EMP_ZONE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Top = 0
        Me.MyLoadData()
    End Sub
    Sub M_SAVE_Click(sender As Object, e As EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        If sender Is M_SAVE Then
            DGV2.EndEdit()
            ' Each DGV2 row is added as a new row pairing Param(0) with its second cell. Update
            ' then inserts them.
            Ds.Tables(0).Rows.Clear()
            DGV2.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) Ds.Tables(0).Rows.Add(Param(0), r.Cells(1).Value))
            ' Existing rows are deleted before the insert, so the save replaces the whole set. An
            ' empty DGV2 leaves the employee with no rows.
            DeleteTable("dorvolio_mt_emp_zone", "var_empid", "=", Param(0))
            Dim cb As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
            Da(0).Update(Ds.Tables(0))
            Loading_Message(MSG_TYPE.information, MSG_KEY.save)
            Me.DialogResult = DialogResult.OK
        Else

            Me.Close()
        End If

    End Sub

    Sub B_ADD_Click(sender As Object, e As EventArgs) Handles B_ADD.Click, B_REMOVE.Click
        Dim T1 As DataTable = DGV1.DataSource
        Dim T2 As DataTable = DGV2.DataSource
        If sender Is B_ADD Then
            ' Select returns a snapshot array, so removing rows inside ForEach is safe. Imported
            ' rows keep their check value, so they stay checked after moving.
            Dim SelectedRows = T1.Select("`SELECT` = True").ToList
            SelectedRows.ForEach(Sub(r)
                                     T2.ImportRow(r)
                                     T1.Rows.Remove(r)
                                 End Sub)
        Else
            Dim SelectedRows = T2.Select("`SELECT` = True").ToList
            SelectedRows.ForEach(Sub(r)
                                     T1.ImportRow(r)
                                     T2.Rows.Remove(r)
                                 End Sub)
        End If
        'CHECL UNCHECK ALL DGV1
        Dim CH As CheckBox = DGV1.Controls.Cast(Of Control).Where(Function(c) TypeOf c Is CheckBox).FirstOrDefault
        If Not IsNothing(CH) Then
            ' The header box is checked only when every row is checked and the grid is not empty.
            ' For example, moving all 3 rows out leaves RowCount 0, which unchecks it.
            If T1.Select("`SELECT` = True").Count = DGV1.RowCount And DGV1.RowCount > 0 Then CH.Checked = True Else CH.Checked = False
        End If
        'CHECL UNCHECK ALL DGV2
        Dim CH2 As CheckBox = DGV2.Controls.Cast(Of Control).Where(Function(c) TypeOf c Is CheckBox).FirstOrDefault

        If Not IsNothing(CH2) Then
            If T2.Select("`SELECT` = True").Count = DGV2.RowCount And DGV2.RowCount > 0 Then CH2.Checked = True Else CH2.Checked = False
        End If
        MyEnableAssign()
    End Sub

    Sub DGV1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellValueChanged, DGV2.CellValueChanged
        ' An index of -1 marks a header cell, so those events are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then

            MyEnableAssign()
        End If
    End Sub
End Class
