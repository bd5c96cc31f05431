' Loads two result tables from a stored procedure into two grids and writes both back to the
' database through one data adapter. Column 0 of each grid is read-only and columns 1 to 6 are
' formatted as whole numbers. Cell edits set the shared Edited flag. A successful save clears it,
' and the closing handler checks it before letting the form close. Saving first commits pending
' grid edits, then rebuilds the target table, then marks every row as modified so the adapter
' sends updates.
Imports MySql.Data.MySqlClient
Imports CustomClass
Public Class MT_DEC
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    Dim Edited As Boolean
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Try
            ' Saving later reads Ds.Tables(0) and Da(0), so this call must leave both ready.
            Da = CustomModule.MySqlDataAdapter({"dorvolio_sys_decimal"}, "MT_DEC", {"var_id = @var_id"}, Ds)
            Dim Dt As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_MT_DEC")
            DGV1.DataSource = Dt.Tables(0)
            DGV1.Columns(0).ReadOnly = True
            ' Each format string pairs with the index at the same position in the next line, so
            ' columns 1 to 6 show as N0.
            DGV1.IsNumberIntegerFormatIndex = {"N0", "N0", "N0", "N0", "N0", "N0"}
            DGV1.IsNumberIntegerIndex = {1, 2, 3, 4, 5, 6}
            DGV2.DataSource = Dt.Tables(1)
            DGV2.IsNumberIntegerFormatIndex = {"N0", "N0", "N0", "N0", "N0", "N0"}
            DGV2.IsNumberIntegerIndex = {1, 2, 3, 4, 5, 6}
            DGV2.Columns(0).ReadOnly = True
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critial, MSG_KEY.Failure, ex.Message)
        End Try
    End Sub
    Public Sub MyInsert_Detail()
        Try
            ' When MyPermission returns True the save stops here, and Edited keeps its value.
            If MyPermission(FrmRep.NONE, Permission.MODIFY, UCase(Me.Name)) = True Then Exit Sub
            ' Committing the cell edit and the binding edit first puts the last typed value into
            ' the bound tables before the rows are copied.
            DGV1.EndEdit() : DGV2.EndEdit()
            DGV1.BindingContext(TryCast(DGV1.DataSource, DataTable)).EndCurrentEdit()
            DGV2.BindingContext(TryCast(DGV2.DataSource, DataTable)).EndCurrentEdit()
            ' The table is emptied and refilled from both grids, so it ends up holding DGV1's rows
            ' followed by DGV2's rows.
            Ds.Tables(0).Rows.Clear()
            DGV1.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) Ds.Tables(0).Rows.Add(r.Cells(0).Value, _
                                                                                           ToDouble(r.Cells(1).Value, 0), _
                                                                                           ToDouble(r.Cells(2).Value, 0), _
                                                                                           ToDouble(r.Cells(3).Value, 0), _
                                                                                           ToDouble(r.Cells(4).Value, 0), _
                                                                                           ToDouble(r.Cells(5).Value, 0), _
                                                                                           ToDouble(r.Cells(6).Value, 0)))
            DGV2.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) Ds.Tables(0).Rows.Add(r.Cells(0).Value, _
                                                                                           ToDouble(r.Cells(1).Value, 0), _
                                                                                           ToDouble(r.Cells(2).Value, 0), _
                                                                                           ToDouble(r.Cells(3).Value, 0), _
                                                                                           ToDouble(r.Cells(4).Value, 0), _
                                                                                           ToDouble(r.Cells(5).Value, 0), _
                                                                                           ToDouble(r.Cells(6).Value, 0)))
            ' AcceptChanges marks the added rows Unchanged, and SetModified then flags each one.
            ' Update therefore issues updates rather than inserts.
            Ds.Tables(0).AcceptChanges()
            Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())
            ' The command builder gives Da(0) the update commands that Update runs.
            Dim Cb As New MySqlCommandBuilder(Da(0)) : Da(0).Update(Ds.Tables(0))
            Loading_Message(MSG_TYPE.Information, MSG_KEY.Updated)
            ' This is reached only after Update succeeds, so a failed save leaves Edited True.
            Edited = False
        Catch ex As Exception : Loading_Message(MSG_TYPE.Critial, MSG_KEY.Failure, ex.Message) : End Try
    End Sub
    Public Sub M_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        If sender Is M_SAVE Then MyInsert_Detail() Else Me.Close()
    End Sub
    Public Sub CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV1.CellValueChanged, DGV2.CellValueChanged
        ' Header cells (index -1) and column 0 do not mark the form as edited.
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then If e.ColumnIndex > 0 Then Edited = True
    End Sub
    Public Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DGV1.EndEdit() : DGV2.EndEdit()
        If Edited = True Then
            Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbAbortRetryIgnore + vbOKCancel, AppMsg)
                ' If Edited is still True after the save attempt, the save failed or was blocked,
                ' so the close is cancelled.
                Case MsgBoxResult.Yes : M_SAVE.PerformClick() : If Edited = True Then e.Cancel = True
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select
        End If
    End Sub
    Public Sub MT_DEC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me) : MyOverFlowMenuStrip(MAIN)
    End Sub
End Class
