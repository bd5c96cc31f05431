' Connects the form's pagination buttons, menu items, type combo box, lookup buttons and Enter-key
' lookups to handlers kept elsewhere in the partial class. Pagination moves a shared position
' using TableName, Field, OrderBy, Cond and Ctr, then reloads the form from T_ID and C_TYPE.
' Lookup dialogs and the inline SHOW popup both call stored procedures that take the current
' textbox text as a filter. Choosing an ID writes a row index into ARR_INDEX(25) and then reuses
' the Next pagination path to load that record. Errors in the click and key handlers are reported
' through Loading_Message instead of being raised.
Imports CustomClass.CustomModule
Imports CustomClass
Imports MySql.Data.MySqlClient
Imports CustomClass.MySqlHelper

Partial Public Class IC_ICUOM
    Inherits System.Windows.Forms.Form

    'Pagination

    Public Sub Pagination_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_L.Click, B_F.Click, B_P.Click, B_N.Click
        Try
            ' Exactly one MOVE_ call runs. Any sender other than B_F, B_P or B_N (that is, B_L)
            ' falls through to MOVE_L, and all four receive the same table, field, order, offset,
            ' Ctr and condition state.
            If sender Is B_F Then MOVE_F(TableName, Field, OrderBy, OFFSET._DGV, Ctr, Cond, 0) _
                    Else If sender Is B_P Then MOVE_P(TableName, Field, OrderBy, OFFSET._DGV, Ctr, Cond, 0) _
                    Else If sender Is B_N Then MOVE_N(TableName, Field, OrderBy, OFFSET._DGV, Ctr, Cond, 0) _
                    Else MOVE_L(TableName, Field, OrderBy, OFFSET._DGV, Ctr, Cond, 0)
            ' This runs after every move, so the form shows the new position whichever button was
            ' pressed.
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Each If is tested separately rather than with ElseIf, but a sender can match at most one of
    ''' them because every control is distinct.
    ''' </summary>
    Public Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_DELETE.Click, M_CLOSE.Click, M_PRINT.Click, M_SAVE.Click, M_ATTACH.Click, M_NEW.Click, M_ACTION_1.Click, M_ACTION_2.Click, M_COPY_1.Click, M_COPY_2.Click, M_VIEW.Click
        If sender Is M_NEW Then Click_New()
        If sender Is M_SAVE Then Click_Save()
        If sender Is M_DELETE Then Click_Delete()
        If sender Is M_PRINT Then Click_Preview()
        If sender Is M_COPY_1 Then Click_Copy_To()
        If sender Is M_COPY_2 Then Click_Copy_From()
        If sender Is M_ACTION_1 Then Click_Post()
        If sender Is M_ACTION_2 Then Click_Post_Delete()
        If sender Is M_VIEW Then Click_View()

        ' M_ATTACH needs its own dialog lifecycle, so it is handled here. M_CLOSE is checked only
        ' in the Else branch.
        If sender Is M_ATTACH Then
            Dim MT As New MT.MT_UPLOAD
            With MT
                .Param.Add("IC_ICUOM")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                ' This runs after the upload dialog closes, whatever result it returned. It builds
                ' the path from "IC_ICUOM\" and the trimmed ID, so an ID of "KG" gives
                ' "IC_ICUOM\KG".
                MyAttachFile("IC_ICUOM\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
            End With
            ' A form shown with ShowDialog is not disposed when it closes, so it is released
            ' explicitly here.
            MT.Dispose()
        Else
            If sender Is M_CLOSE Then Me.Close()
        End If
    End Sub
    Public Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        ' DGV is reconfigured whenever the type changes, using the key "IC-ICUOM" and the selected
        ' type text.
        If sender Is C_TYPE Then GridProperty("IC-ICUOM", C_TYPE.Text.Trim, DGV)
    End Sub
    Public Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_ID.Click, B_CLA.Click
        Try
            If sender Is B_ID Then
                '---------------------------------------------------------------------------------------------
                Dim D As New DIALOG
                With D
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_ICUOM"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    ' The selection is read only when the result is OK. SelectedRows(0) expects
                    ' the dialog to close with a row selected.
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                        ' The first cell of the chosen row becomes the index in slot 25. Clicking
                        ' B_N then sends control through the MOVE_N branch of Pagination_Click and
                        ' on to Pagination.
                        ARR_INDEX(25) = INDEX_NUM("dorvolio_ic_icuom", Row.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
                D.Dispose()
                '---------------------------------------------------------------------------------------------------
            Else
                If sender Is B_CLA Then
                    '------------------------------------------------------------------------------------------------------
                    Dim D As New DIALOG
                    With D
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(T_CLA.Text.Trim)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        ' On OK, the code and name are filled from the first two cells. On Yes,
                        ' which Pro_AddNew allows, MyAddNewClass is called instead. Any other
                        ' result leaves both fields unchanged.
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                                T_CLA.Text = Row.Cells(0).Value
                                T_CLA_NAME.Text = Row.Cells(1).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewClass(Nothing)
                        End Select
                    End With
                    D.Dispose()
                    '----------------------------------------------------------------------------------------------------------
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub

    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress, T_CLA.KeyPress
        Try
            ' Only Enter opens the popup; all other keys are ignored here.
            If e.KeyChar = Chr(Keys.Enter) Then
                '----------------------------------------------------------------------------------------------------------------------
                Dim F As New SHOW
                With F
                    ' Setting TopLevel to False lets the popup become a child in Me.Controls. It
                    ' sits one pixel above the textbox's bottom edge and stretches to DGV's right
                    ' edge.
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
                    .Location = New Point(sender.Left, sender.Bottom - 1)
                    .Width = DGV.Right - sender.Left
                End With

                '------------------------------------------------------------------------
                Dim Grid As CustomDataGridView = TryCast(F.Controls("dgv"), CustomDataGridView)
                ' All four popup events go to shared Temp_* handlers, which use CTRL to tell
                ' whether T_ID or T_CLA started the lookup.
                AddHandler F.FormClosing, AddressOf Temp_Form_Closing 'XU LY SU KIEN CLOSING
                AddHandler Grid.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick 'XU LY SU KIEN DOUBLECLICK
                AddHandler Grid.KeyDown, AddressOf Temp_GridView_KeyDown 'XU LY SU KIEN ENTER
                AddHandler F.B_ADD.Click, AddressOf Temp_AddNew 'XU LY SU KIEN ADD NEW
                '-------------------------------------------------------------------------

                If sender Is T_ID Then
                    ' CTRL is set before Show, so the shared handlers already know the source
                    ' textbox when the single-row case below fires.
                    CTRL = CTRL_KEYPRESS.T_ID
                    With F
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_ICUOM"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    End With
                Else
                    If sender Is T_CLA Then
                        CTRL = CTRL_KEYPRESS.T_CLA
                        With F
                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                            .Pro_Param.Add(T_CLA.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        End With
                    End If
                End If

                With F
                    Me.Controls.Add(F)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' After Show, the grid's row count decides what happens. With zero rows the
                    ' popup closes and an empty-data message is shown. With exactly one row it is
                    ' picked automatically through DoubleClick_KeyPress. With more rows the popup
                    ' stays open for the user to choose.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Msg, MSG_KEY.Data_Empty)
                        Case 1
                            DoubleClick_KeyPress(Grid)
                    End Select
                End With
                '----------------------------------------------------------------------------------------
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub

End Class
