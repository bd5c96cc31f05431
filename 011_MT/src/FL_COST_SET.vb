Imports CustomClass
''' <summary>
''' Edits the list of additional COGS types in a grid and saves the names back through a data
''' adapter, then renames the matching "COGS-" accounts.
''' </summary>
Public Class FL_COST_SET
    Private Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Private Ds As DataSet
    ''' <summary>
    ''' Set by CellValueChanged and cleared only by a successful MyInsert_Detail; FormClosing reads
    ''' it to decide whether to ask about saving.
    ''' </summary>
    Private Edited As Boolean
    Enum CTRL_KEYPRESS
        T_ACC
    End Enum
    Private CTRL As CTRL_KEYPRESS
    Sub New()
        InitializeComponent()
        Try
            Dim DsLoad As DataSet
            ' The three table names and three filters are matched by position, and the save code
            ' uses Da(1) together with Ds.Tables(1), built from the second pair.
            Da = MySqlDataAdapter(New String() {"dorvolio_mt_acc_set", "dorvolio_sys_add_cost", "dorvolio_sys_pro_hie"}, "MT_GEN_SET", New String() {"var_type = @var_type AND var_groupid = 'NA' AND var_subgroupid = 'NA'", "var_id = @var_id", "int_id = @int_id"}, Ds)
            ' The grid is filled from the procedure's second result table, not from Ds, so grid
            ' edits reach the database only through the copy in MyInsert_Detail.
            DsLoad = GetProcedure("DORVOLIO_PRO_LOAD_MT_GEN_SET")
            DGV2.DataSource = DsLoad.Tables(1)
            ' Column 0 holds the row id, which is hidden but still copied into Ds.Tables(1) when
            ' saving.
            DGV2.Columns(0).Visible = False
            DGV2.Columns(1).Width = 200
            DGV2.Columns(3).Width = 200
            DGV2.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
    Sub MyInsert_Detail()
        Try
            ' When MyPermission returns True, nothing is saved and DialogResult is reset to None.
            If MyPermission(FrmRep.MT_GEN_SET, Permission.DefaultEdit, UCase(Me.Name)) Then DialogResult = DialogResult.None : Exit Sub
            DGV2.EndEdit()
            ' This pushes the pending cell edit into the DataTable before the checks read the
            ' grid.
            DGV2.BindingContext(TryCast(DGV2.DataSource, DataTable)).EndCurrentEdit()
            ' NullOK lets null cells compare as blank text, so an unfilled name is caught here
            ' rather than by the duplicate check.
            Dim EmptyCell = (From r As DataGridViewRow In DGV2.Rows Where Not r.IsNewRow And NullOK(r.Cells(1).Value) = "" Select r.Cells(1)).FirstOrDefault
            If Not IsNothing(EmptyCell) Then Loading_Message(MSG_TYPE.WARN, MSG_KEY.EMPTY, "Type of Additional COGS") : DGV2.CurrentCell = EmptyCell : Exit Sub
            ' Names are grouped in lowercase, so "Freight" and "freight" count as duplicates.
            ' Blank names were already rejected above.
            Dim DupGroup = (From r As DataGridViewRow In DGV2.Rows Where Not r.IsNewRow
                     Group r By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group
                     Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault()
            If Not IsNothing(DupGroup) Then
                MsgBox("Duplicate Type of Additional COGS : '" & DupGroup.Name.ItemId & "'", MsgBoxStyle.Exclamation, AppMsg)
                DGV2.Focus()
                ' The last matching row gets focus, which is usually the later copy.
                DGV2.CurrentCell = (From r As DataGridViewRow In DGV2.Rows Where LCase(r.Cells(1).Value) = DupGroup.Name.ItemId Select r.Cells(1)).LastOrDefault
                Exit Sub
            End If
            '=============================================================================================================================
            Ds.Tables(1).Rows.Clear()
            ' The table is rebuilt from the grid's current rows instead of being edited in place.
            DGV2.Rows.Cast(Of DataGridViewRow).ToList().ForEach(Sub(ByVal r As DataGridViewRow)
                                                                    ' Cells are copied by position, so the grid's
                                                                    ' columns 0 to 3 must stay in the same order as
                                                                    ' Ds.Tables(1).
                                                                    Ds.Tables(1).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value)
                                                                End Sub)
            ' AcceptChanges marks every re-added row Unchanged, and the SetModified loop below
            ' then marks each one Modified, so Update sends an UPDATE for each row instead of an
            ' INSERT.
            Ds.Tables(1).AcceptChanges()
            Ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(ByVal r As DataRow)
                                                                  r.SetModified()
                                                              End Sub)
            '=============================================================================================================================
            Dim CB = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(1))
            ' Update uses the UPDATE command that the command builder derives from Da(1)'s select.
            Da(1).Update(Ds.Tables(1))
            Ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(ByVal r As DataRow)
                                                                  ' The account id is built from the row id, e.g. id 3
                                                                  ' with name "Freight" renames "COGS-3" to
                                                                  ' "Additional Costing: Freight".
                                                                  UpdateTable("dorvolio_sys_def_acc", New Object() {"var_id", "=", "COGS-" & r(0)}, {"var_name", "Additional Costing: " & r(1)})
                                                              End Sub)
            Loading_Message(MSG_TYPE.SUCC, MSG_KEY.S_UPDATE)
            ' This is cleared only after a successful save, so a failed save still prompts on
            ' close.
            Edited = False
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' EndEdit commits an open cell first, so its change fires CellValueChanged and sets Edited
    ''' before the check below.
    ''' </summary>
    Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DGV2.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    ' The click goes through M_SAVE_Click to MyInsert_Detail, which clears Edited
                    ' only on success.
                    M_SAVE.PerformClick()
                    ' If the save failed or was refused, Edited is still True and the form stays
                    ' open.
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub
    Sub CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV2.CellValueChanged
        ' An index of -1 means a header cell, which holds no data.
        If Not e.ColumnIndex = -1 And Not e.RowIndex = -1 Then
            ' Changes to the hidden id column do not count as edits.
            If e.ColumnIndex > 0 Then
                Edited = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' The Save and Close menu items share this handler, and sender tells them apart.
    ''' </summary>
    Sub M_SAVE_Click(sender As System.Object, e As System.EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        If sender Is M_SAVE Then
            MyInsert_Detail()
        Else
            Me.Close()
        End If
    End Sub
    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox
    ''' <summary>
    ''' This sets the form icon and the overflow behaviour of the MAIN menu strip when the form
    ''' loads.
    ''' </summary>
    Private Sub MT_GEN_SET_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
    End Sub

End Class
