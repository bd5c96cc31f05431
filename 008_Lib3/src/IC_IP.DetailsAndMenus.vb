' Holds the detail, navigation and menu code of the IC_IP form. Insert_Detail writes both grids
' into the form-level Ds/Da detail table, and Pagination reads them back from
' DORVOLIO_PRO_LOAD_DETAIL into the grids. Pagination then sets the menu state through MyStatus.
' The B_F/B_P/B_N/B_L buttons and the B_ID lookup all finish by calling Pagination. Enter in T_ID
' or T_CLA opens an embedded SHOW picker, and the B_ID/B_CLA buttons open a DIALOG picker.
Imports CustomClass.CustomModule
Imports CustomClass
Imports MySql.Data.MySqlClient
Imports System.Windows.Forms
Imports System.Drawing

Imports System.Drawing.Drawing2D

Partial Public Class IC_IP
    Inherits System.Windows.Forms.Form

    '=================================INSERT
    Sub Insert_Detail(ByVal Num As String)

        '-------------------------DGV1-------------------------
        Ds.Tables(0).Rows.Clear()
        Dim C As MySqlCommandBuilder
        ' The lines that have a type are written after their number and the flags int_grd and
        ' int_man, with the cells of the grid in order: components (int_man = 1) from this grid.
        For Each nRow As DataGridViewRow In DGV1.Rows.Cast(Of DataGridViewRow)().Where(Function(X) X.Cells(0).Value <> "")
            ' Rows whose first cell is empty are skipped in both grids.
            Ds.Tables(0).Rows.Add({Num, Ds.Tables(0).Rows.Count + 1, 0, 1}.Concat(nRow.Cells.Cast(Of DataGridViewCell).Select(Function(K) K.Value)).ToArray)
        Next
        '-------------------------DGV2-------------------------
        ' Products (int_grd = 1) from the second grid.
        For Each nRow As DataGridViewRow In DGV2.Rows.Cast(Of DataGridViewRow)().Where(Function(X) X.Cells(0).Value <> "")
            Ds.Tables(0).Rows.Add({Num, Ds.Tables(0).Rows.Count + 1, 1, 0}.Concat(nRow.Cells.Cast(Of DataGridViewCell).Select(Function(K) K.Value)).ToArray)
        Next
        ' Existing detail rows for this record are deleted before the insert, so a save replaces
        ' the whole detail instead of merging with it.
        DeleteTable("dorvolio_ic_ip_det", {"var_id", "=", Num})
        ' The command builder must exist before Update so that Da(0) has its insert command.
        C = New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub
    '================================PAGINATION
    Sub Pagination(ByVal Num As String, Type As String)
        ' This local Ds hides the form-level Ds that Insert_Detail uses.
        Dim Ds As DataSet
        ' If the header record no longer exists, the grids and menus keep their current state.
        If Not Exist("dorvolio_ic_ip", "var_id", {"var_id", "=", Num}, New String() {}, False) Then
            Exit Sub
        End If
        Ds = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", "IC-IP", "P2", Type, "P3", Num)

        ' Products (int_grd = 1) go to the second grid and components (int_man = 1) to the first,
        ' each with the columns after the two flags.
        DGV1.Rows.Clear() : DGV2.Rows.Clear()
        ' Skip(2) drops the first two columns of each result row, so the column order from the
        ' procedure must match the grid columns from that point on.
        Ds.Tables(0).Rows.Cast(Of DataRow)().Where(Function(X) X("int_grd") = 1).ToList().ForEach(
            Sub(Dr)
                With Dr
                    DGV2.Rows.Add(.ItemArray.Skip(2).ToArray)
                End With
            End Sub)
        Ds.Tables(0).Rows.Cast(Of DataRow)().Where(Function(X) X("int_man") = 1).ToList().ForEach(
            Sub(Dr)
                With Dr
                    DGV1.Rows.Add(.ItemArray.Skip(2).ToArray)
                End With
            End Sub)
        '-----------------------
        M_SAVE.Tag = "SAVE"
        ' Once a record is loaded, the grid buttons are hidden and the controls are enabled before
        ' MyStatus applies the status-based menu rules.
        BTN_GRID.Visible = False
        BTN_GRID_1.Visible = False
        Enable(True)
        MyStatus()
        MyAttachFile("IC_IP\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
    End Sub
    '================================STATUS
    Sub MyStatus()
        ' Every status menu is disabled first, so any status other than OPEN or POSTED leaves them
        ' all disabled. The comparison ignores case.
        EnableCtrl(False, {M_SAVE, M_DELETE, M_PRINT, M_ATTACH, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW})
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                ' OPEN records allow save, delete and copy-from but not M_ACTION_2 or M_VIEW.
                EnableCtrl(True, {M_SAVE, M_DELETE, M_PRINT, M_ATTACH, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1})
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                ' POSTED records lose save, delete and copy-from, and gain M_ACTION_2 and M_VIEW.
                ' M_ACTION_1 then reposts instead of posting.
                EnableCtrl(True, {M_PRINT, M_ATTACH, M_COPY, M_COPY_1, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW})
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub
    ''' <summary>
    ''' Returns a two-item list: the first cell of the first result table, or "" if it has no rows,
    ''' then the first cell of the second table, or 0. With no matches the result is {"", 0}.
    ''' </summary>
    Function MyDefUomAndPrice(ByVal P3 As String, ByVal P4 As String) As List(Of Object)
        Dim Ds As DataSet, K As List(Of Object) = New List(Of Object)
        ' The price lookup uses the currency currently typed in T_CUR.
        Ds = GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM", "P1", "IC-IP", "P2", "", "P3", P3, "P4", P4, "P5", "", "P6", T_CUR.Text.Trim)
        If Ds.Tables(0).Rows.Count > 0 Then
            K.Add(Ds.Tables(0)(0)(0))
        Else
            K.Add("")
        End If
        If Ds.Tables(1).Rows.Count > 0 Then
            K.Add(Ds.Tables(1)(0)(0))
        Else
            K.Add(0)
        End If
        Return K
    End Function

    ''' <summary>
    ''' Handling DataError stops the grid from showing its default error dialog for DGV1's bad cell
    ''' values. DGV2 has no such handler here.
    ''' </summary>
    Sub DGV_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles DGV1.DataError
        e.Exception.Data.Clear()
    End Sub
    ''' <summary>
    ''' Any sender other than B_F, B_P or B_N takes the last-record move.
    ''' </summary>
    Sub Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_L.Click, B_F.Click, B_P.Click, B_N.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.OFFSET_WHERE, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.OFFSET_WHERE, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.OFFSET_WHERE, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.OFFSET_WHERE, Ctr, Cond, 0)
            End If
            ' The grids are reloaded for the ID and type the form holds after the move.
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.LOAD_ERROR, MSG_KEY.LOAD_FAIL, ex.Message)
        End Try
    End Sub
    Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_DELETE.Click, M_CLOSE.Click, M_PRINT.Click, M_SAVE.Click, M_ATTACH.Click, M_NEW.Click, M_ACTION_1.Click, M_ACTION_2.Click, M_COPY_1.Click, M_COPY_2.Click, M_VIEW.Click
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
        ElseIf sender Is M_ACTION_1 Then
            Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Click_Post_Delete()
        ElseIf sender Is M_VIEW Then
            Click_View()
        ElseIf sender Is M_ATTACH Then
            ' After the upload dialog closes, the attachment state is refreshed before the dialog
            ' is disposed.
            With New MT.MT_UPLOAD
                With .Param
                    .Add("IC_IP")
                    .Add(T_ID.Text.Trim)
                End With
                .ShowDialog()
                MyAttachFile("IC_IP\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
                .Dispose()
            End With
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    Sub ComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_TYPE.SelectedIndexChanged
        If sender Is C_TYPE Then
            ' Columns are rebuilt for the chosen type on both grids. The ColumnCount guard only
            ' skips the hiding when no columns were built.
            GridProperty("IC-IP", C_TYPE.Text.Trim, DGV1)
            If DGV1.ColumnCount > 0 Then
                DGV1.Columns(11).Visible = False
            End If

            GridProperty("IC-IP", C_TYPE.Text.Trim, DGV2)
            If DGV2.ColumnCount > 0 Then
                DGV2.Columns(10).Visible = False
            End If
        End If
    End Sub
    Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_ID.Click, B_CLA.Click
        Try
            If sender Is B_ID Then
                With New DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_IP"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog = DialogResult.OK Then
                        With .dgv.SelectedRows.Item(0)
                            ' The picked record's index is stored, and B_N is clicked so that the
                            ' normal move-and-load path shows it.
                            ARR_INDEX(FrmRep.IC_IP) = INDEX_NUM("dorvolio_ic_ip", .Cells(0).Value, "")
                            B_N.PerformClick()
                        End With
                    End If
                    .Dispose()
                End With
            ElseIf sender Is B_CLA Then
                With New DIALOG
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case System.Windows.Forms.DialogResult.OK
                            With .dgv.SelectedRows.Item(0)
                                T_CLA.Text = .Cells.Item(0).Value
                                T_CLA_NAME.Text = .Cells.Item(1).Value
                            End With
                        ' A Yes result means the user asked to add a new class instead of choosing
                        ' one.
                        Case System.Windows.Forms.DialogResult.Yes
                            MyAddNewClass(Nothing)
                    End Select
                    .Dispose()
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.LOAD_ERROR, MSG_KEY.LOAD_FAIL, ex.Message)
        End Try
    End Sub
    Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_ID.KeyPress, T_CLA.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                Dim SHOW_DIALOG As SHOW, DGV As CustomDataGridView
                SHOW_DIALOG = New SHOW
                ' The picker is hosted as a child control just below the text box and stretches to
                ' DGV1's right edge.
                SHOW_DIALOG.TopLevel = False
                SHOW_DIALOG.Pro_TextBox = sender
                SHOW_DIALOG.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
                SHOW_DIALOG.Location = New Point(sender.Left, sender.Bottom - 1)
                SHOW_DIALOG.Width = DGV1.Right - sender.Left
                With SHOW_DIALOG
                    DGV = TryCast(.Controls.Item("dgv"), CustomDataGridView)
                    ' The handlers are attached before the procedure is set. CTRL records which
                    ' text box opened the picker, so the shared handlers can tell the two cases
                    ' apart.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew
                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_IP"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    ElseIf sender Is T_CLA Then
                        CTRL = CTRL_KEYPRESS.T_CLA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(T_CLA.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If
                End With
                With SHOW_DIALOG
                    Me.Controls.Add(SHOW_DIALOG)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' No matches closes the picker and reports a missing key. A single match is
                    ' taken at once, as if it had been double-clicked.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.KEY_NOT_EXIST, MSG_KEY.KEY_NOT_EXIST)
                        Case 1
                            DoubleClick_KeyPress(DGV, Nothing)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.LOAD_ERROR, MSG_KEY.LOAD_FAIL, ex.Message)
        End Try
    End Sub
End Class
