' Manages the detail grid, toolbar menus, navigation buttons and lookups of the IC-IA document
' form. Saving turns the grid into new rows of Ds.Tables(0) and replaces the stored lines inside
' one transaction. Navigation moves through MOVE_* helpers and then calls Pagination, which
' reloads the lines through a stored procedure and runs MyStatus to enable menu items for the
' current status. Picking a document in a lookup stores its position in ARR_INDEX and clicks B_N,
' so loading follows the same path as navigation.
Imports CustomClass
Imports MT

Partial Public Class IC_IA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the detail rows of document Num from the grid and writes them to dorvolio_ic_ia_det.
    ''' </summary>
    Sub Insert_Detail(ByVal Num As String)
        With Ds.Tables(0)
            .Rows.Clear()
            ' New line numbers continue from the highest Line in the grid; DetailWriter.AddRow adds each filled
            ' line (the placeholder row is skipped) in the order of dorvolio_ic_ia_det.
            Dim MaxLine As Integer = CInt(DGV.Rows.Cast(Of DataGridViewRow).Max(Function(x) x.Cells("Line").Value))
            Dim F As New DetailWriter With {.Num = Num, .Owner = Me, .LastLine = MaxLine}
            DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow AndAlso NullOK(x.Cells(0).Value) <> "").ToList.ForEach(AddressOf F.AddRow)
            ' The stored lines for Num are deleted before Update, and every row in Ds.Tables(0) is
            ' newly added, so a save replaces the whole detail set rather than merging with it.
            ' Both run in one transaction: an Update that fails puts the stored lines back.
            Using Scope As New Transactions.TransactionScope()
                DeleteTable("dorvolio_ic_ia_det", "var_id", "=", Num)
                ' Building a MySqlCommandBuilder on Da(0) lets the adapter generate the INSERT
                ' commands that Update needs from its select command.
                Dim cmd As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                Scope.Complete()
            End Using
        End With
    End Sub

    ''' <summary>
    ''' Nothing is loaded unless a dorvolio_ic_ia row with var_id equal to Num exists, so an unknown
    ''' ID leaves the grid and menus as they were. Type goes to the procedure as P2.
    ''' </summary>
    Sub Pagination(ByVal Num As String, ByVal Type As String)
        If Exist("dorvolio_ic_ia", "var_id", New Object() {"var_id", "=", Num}, New String() {}, False) Then
            With GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", "IC-IA", "P2", Type, "P3", Num)
                ' The grid is cleared first so that lines from the previously shown document don't
                ' stay next to the new ones.
                DGV.Rows.Clear()
                ' The lines come in the order of the grid's columns.
                .Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(xRow) DGV.Rows.Add(xRow.ItemArray))
                M_SAVE.Tag = "SAVE"
                BTN_GRID.Visible = False
                Enable(True)
                MyStatus()
                ' Runs after MyStatus with the trimmed ID and current status, the same call that
                ' follows an upload in Menu_Click.
                Call MyAttachFile("IC_IA\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Disables all eleven listed items, then re-enables a subset by status; the match ignores case
    ''' because of ToUpper. OPEN allows save, delete, copy and Post but not M_ACTION_2 or M_VIEW.
    ''' POSTED allows print, attach, M_ACTION_2 and view but not save, delete or M_COPY_2. Any other
    ''' text, including empty, leaves all eleven disabled.
    ''' </summary>
    Sub MyStatus()
        Call EnableCtrl(False, M_SAVE, M_DELETE, M_PRINT, M_ATTACH, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                Call EnableCtrl(True, M_SAVE, M_DELETE, M_PRINT, M_ATTACH, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1)
                ' One menu item serves both states; its Text and Tag switch between Post/POST and
                ' Repost/RE-POST.
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                Call EnableCtrl(True, M_PRINT, M_ATTACH, M_COPY, M_COPY_1, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW)
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub

    ''' <summary>
    ''' Returns a two-item list: the first cell of the first result table, or "" when it has no
    ''' rows, then the first cell of the second table, or 0 when empty. The currency in T_CUR is
    ''' passed as P6.
    ''' </summary>
    Function MyDefUomAndPrice(ByVal P3 As String, ByVal P4 As String) As List(Of Object)
        Dim xList As New List(Of Object)
        With GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM", "P1", "IC-IA", "P2", "", "P3", P3, "P4", P4, "P5", "", "P6", T_CUR.Text.Trim)
            If .Tables(0).Rows.Count > 0 Then xList.Add(.Tables(0)(0)(0)) Else xList.Add("")
            If .Tables(1).Rows.Count > 0 Then xList.Add(.Tables(1)(0)(0)) Else xList.Add(0)
        End With
        Return xList
    End Function

    ''' <summary>
    ''' Reads only the first row of the result and returns its first two columns as strings; a
    ''' DBNull cell makes CStr throw.
    ''' </summary>
    Function BatchLoc(ByVal P1 As String) As String()
        Dim _Return(1) As String, _Table As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_BATCH", "P1", P1).Tables(0)
        _Return(0) = CStr(_Table(0)(0))
        _Return(1) = CStr(_Table(0)(1))
        Return _Return
    End Function

    ''' <summary>
    ''' Handling DataError suppresses the grid's default error dialog, and because ThrowException
    ''' stays False the bad value is rejected without an exception.
    ''' </summary>
    Sub DGV_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DGV.DataError
        e.Exception.Data.Clear()
    End Sub

#Region "Button"
    ''' <summary>
    ''' The four buttons share this handler and pass the same table, field, order, counter and
    ''' condition to MOVE_*; only the direction differs. Any exception from the move or the reload
    ''' is shown as an error message.
    ''' </summary>
    Sub Pagination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_N.Click, B_P.Click, B_F.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.IC_IA, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.IC_IA, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.IC_IA, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.IC_IA, Ctr, Cond, 0)
            End If
            ' Runs after the move so that it reads T_ID and C_TYPE as they stand once the move is
            ' done.
            Call Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Error, MSG_KEY.Error, ex.Message)
        End Try
    End Sub

    Sub Menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_PRINT.Click, M_COPY_1.Click, M_COPY_2.Click, M_ACTION_1.Click, M_ACTION_2.Click, M_VIEW.Click, M_ATTACH.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            Call Click_New()
        ElseIf sender Is M_SAVE Then
            Call Click_Save()
        ElseIf sender Is M_DELETE Then
            Call Click_Delete()
        ElseIf sender Is M_PRINT Then
            Call Click_Preview()
        ElseIf sender Is M_COPY_1 Then
            Call Click_Copy_To()
        ElseIf sender Is M_COPY_2 Then
            Call Click_Copy_From()
        ElseIf sender Is M_ACTION_1 Then
            Call Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Call Click_Post_Delete()
        ElseIf sender Is M_VIEW Then
            Call Click_View()
        ElseIf sender Is M_ATTACH Then
            ' The upload dialog gets the folder name and the ID. The attachment menu is refreshed
            ' after the dialog closes, and the dialog is disposed afterward.
            With New MT_UPLOAD
                .Param.Add("IC_IA")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                Call MyAttachFile("IC_IA\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
                .Dispose()
            End With
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub

    Sub ComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_TYPE.SelectedIndexChanged
        If sender Is C_TYPE Then
            ' GridProperty reconfigures the grid for "IC-IA" and the chosen type, so Pagination's
            ' positional rows must match the columns it sets up.
            GridProperty("IC-IA", C_TYPE.Text.Trim, DGV)
        End If
    End Sub

    Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_ID.Click, B_CLA.Click
        Try
            If sender Is B_ID Then
                With New DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_IA"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog = DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            ' INDEX_NUM turns the chosen ID into a position stored for
                            ' OFFSET.IC_IA. PerformClick on B_N then runs Pagination_Click, which
                            ' loads the document through the normal navigation path.
                            ARR_INDEX(OFFSET.IC_IA) = INDEX_NUM("dorvolio_ic_ia", .Cells(0).Value, "")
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
                    .Pro_Param.Add("TRUE") ' Order
                    .ShowDialog()
                    ' Pro_AddNew allows a Yes result, which opens MyAddNewClass instead of filling
                    ' T_CLA and T_CLA_NAME.
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            With .dgv.SelectedRows(0)
                                T_CLA.Text = .Cells(0).Value
                                T_CLA_NAME.Text = .Cells(1).Value
                            End With
                        Case Windows.Forms.DialogResult.Yes
                            Call MyAddNewClass(Nothing)
                    End Select
                    .Dispose()
                End With
            End If
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Error, MSG_KEY.Error, ex.Message)
        End Try
    End Sub

#End Region

#Region "KeyPress"

    Sub TextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress, T_CLA.KeyPress
        Try
            ' Only Enter opens the inline lookup; other keys pass through unchanged.
            If e.KeyChar = Chr(Keys.Enter) Then
                ' The SHOW form is embedded as a child control (TopLevel False) just under the
                ' text box. It is widened to reach the grid's right edge and anchored on all sides
                ' so it resizes with the form.
                Dim _Show As New SHOW With {.TopLevel = False,
                                            .Pro_TextBox = sender,
                                            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right,
                                            .Location = New Point(sender.Left, sender.Bottom - 1),
                                            .Width = DGV.Right - sender.Left}
                Dim _Dgv As CustomDataGridView = TryCast(_Show.Controls("dgv"), CustomDataGridView)
                AddHandler _Show.FormClosing, AddressOf Temp_Form_Closing
                AddHandler _Dgv.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler _Dgv.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler _Show.B_ADD.Click, AddressOf Temp_AddNew
                If sender Is T_ID Then
                    ' CTRL records which text box opened the list, because the Temp_* handlers
                    ' attached above are shared by both boxes.
                    CTRL = CTRL_KEYPRESS.T_ID
                    _Show.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_IA"
                    _Show.Pro_Param.Add(T_ID.Text.Trim)
                ElseIf sender Is T_CLA Then
                    CTRL = CTRL_KEYPRESS.T_CLA
                    _Show.Pro_AddNew = True
                    _Show.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    _Show.Pro_Param.Add(T_CLA.Text.Trim)
                    _Show.Pro_Param.Add("TRUE") ' Order
                End If
                With _Show
                    Me.Controls.Add(_Show)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' With no rows the list closes and a message is shown. With exactly one row it
                    ' is picked at once through DoubleClick_KeyPress. With more rows the list
                    ' stays open for a choice.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Nomal, MSG_KEY.Found)
                        Case 1
                            DoubleClick_KeyPress(_Dgv)
                    End Select
                End With
            End If
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Error, MSG_KEY.Error, ex.Message)
        End Try
    End Sub

#End Region

End Class
