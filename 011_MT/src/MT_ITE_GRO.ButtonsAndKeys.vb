' Lets the user fill the form's code fields and pick a value for T_ID, either through a modal
' lookup dialog opened by a button or through a drop-down grid opened by pressing Enter in the
' text box. Both paths run the same stored procedure with the same two parameters: the trimmed
' text already typed and a "TRUE" or "FALSE" flag. The button path writes the chosen code and name
' straight into the paired text boxes. The Enter path embeds a CustomClass.SHOW popup under the
' box, records the source box in CTRL and sends the pick through DoubleClick_KeyPress. Both
' handlers catch every exception and report it through Loading_Message.
Imports CustomClass.CustomModule
Partial Public Class MT_ITE_GRO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves all sixteen lookup buttons. The If chain matches sender by reference, so
    ''' a button added to Handles but not to the chain does nothing. The fifteen
    ''' DORVOLIO_PRO_DIALOG_MT_ACC branches differ only in which text box pair they read and write.
    ''' </summary>
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles B_IC.Click, B_REV.Click, B_COGS.Click, B_REV_RET.Click, B_AC1.Click, B_AC2.Click, B_AC3.Click, B_AC4.Click, B_AC5.Click, B_IA.Click, B_IU.Click, B_UR.Click, B_DD.Click, B_AD.Click, B_DE.Click, B_ID.Click
        Try
            If sender Is B_IC Then
                ' Pro_ProcedureName is set in the initializer before any parameter is added.
                ' Parameter position 0 is the trimmed current text, which is an empty string for
                ' an empty box, and position 1 is the flag.
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_IC.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                ' Only an OK result changes the text boxes. Cancelling leaves both the code and
                ' the name untouched.
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' This needs the dialog to close with OK and at least one selected row,
                    ' because SelectedRows(0) throws otherwise and the Catch below reports it.
                    ' Only the first selected row is used.
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    ' Column 0 goes to the code box and column 1 to the matching _NAME box, so the
                    ' dialog's grid must keep that column order. The cell Value is converted
                    ' implicitly to String.
                    T_IC.Text = GRID_ROW.Cells(0).Value
                    T_IC_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                ' The dialog is disposed explicitly because a form shown with ShowDialog is not
                ' disposed when it closes.
                DIALOG.Dispose()
            ElseIf sender Is B_REV Then
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_REV.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    T_REV.Text = GRID_ROW.Cells(0).Value
                    T_REV_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                DIALOG.Dispose()
            ElseIf sender Is B_REV_RET Then
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_REV_RET.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    T_REV_RET.Text = GRID_ROW.Cells(0).Value
                    T_REV_RET_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                DIALOG.Dispose()
            ElseIf sender Is B_COGS Then
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_COGS.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    T_COGS.Text = GRID_ROW.Cells(0).Value
                    T_COGS_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                DIALOG.Dispose()
            ElseIf sender Is B_AC1 Then
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_AC1.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    T_AC1.Text = GRID_ROW.Cells(0).Value
                    T_AC1_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                DIALOG.Dispose()
            ElseIf sender Is B_AC2 Then
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_AC2.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    T_AC2.Text = GRID_ROW.Cells(0).Value
                    T_AC2_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                DIALOG.Dispose()
            ElseIf sender Is B_AC3 Then
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_AC3.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    T_AC3.Text = GRID_ROW.Cells(0).Value
                    T_AC3_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                DIALOG.Dispose()
            ElseIf sender Is B_AC4 Then
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_AC4.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    T_AC4.Text = GRID_ROW.Cells(0).Value
                    T_AC4_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                DIALOG.Dispose()
            ElseIf sender Is B_AC5 Then
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_AC5.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    T_AC5.Text = GRID_ROW.Cells(0).Value
                    T_AC5_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                DIALOG.Dispose()
            ElseIf sender Is B_IA Then
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_IA.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    T_IA.Text = GRID_ROW.Cells(0).Value
                    T_IA_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                DIALOG.Dispose()
            ElseIf sender Is B_IU Then
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_IU.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    T_IU.Text = GRID_ROW.Cells(0).Value
                    T_IU_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                DIALOG.Dispose()
            ElseIf sender Is B_UR Then
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_UR.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    T_UR.Text = GRID_ROW.Cells(0).Value
                    T_UR_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                DIALOG.Dispose()
            ElseIf sender Is B_DD Then
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_DD.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    T_DD.Text = GRID_ROW.Cells(0).Value
                    T_DD_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                DIALOG.Dispose()
            ElseIf sender Is B_AD Then
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_AD.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    T_AD.Text = GRID_ROW.Cells(0).Value
                    T_AD_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                DIALOG.Dispose()
            ElseIf sender Is B_DE Then
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                DIALOG.Pro_Param.Add(T_DE.Text.Trim)
                DIALOG.Pro_Param.Add("TRUE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    T_DE.Text = GRID_ROW.Cells(0).Value
                    T_DE_NAME.Text = GRID_ROW.Cells(1).Value
                End If
                DIALOG.Dispose()
            ElseIf sender Is B_ID Then
                ' The T_ID branch uses its own procedure and passes "FALSE" as the flag. The
                ' fifteen DORVOLIO_PRO_DIALOG_MT_ACC branches pass "TRUE".
                Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_GRO"}
                DIALOG.Pro_Param.Add(T_ID.Text.Trim)
                DIALOG.Pro_Param.Add("FALSE")
                If DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim GRID_ROW As DataGridViewRow = DIALOG.dgv.SelectedRows(0)
                    ' Instead of filling text boxes, this branch passes the chosen row's column 0
                    ' and the table name "dorvolio_mt_ite_gro" to INDEX_NUM. It stores the result
                    ' in slot 34 of ARR_INDEX.
                    ARR_INDEX(34) = INDEX_NUM("dorvolio_mt_ite_gro", GRID_ROW.Cells(0).Value, "")
                    ' PerformClick raises B_N's Click handlers synchronously, so it must follow
                    ' the ARR_INDEX assignment for those handlers to see the new value. It has no
                    ' effect if B_N cannot be selected, for example when it is disabled or hidden.
                    B_N.PerformClick()
                End If
                DIALOG.Dispose()
            End If
        Catch ex As Exception
            ' Errors from any branch, including a missing selected row, are shown as an error
            ' message with the exception text instead of escaping the event.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ExceptionMessage, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Enter in any of the sixteen lookup boxes opens an inline popup grid below that box instead
    ''' of a modal dialog. Other keys pass through unchanged, since nothing sets e.Handled.
    ''' </summary>
    Public Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress, T_IC.KeyPress, T_REV.KeyPress, T_REV_RET.KeyPress, T_AC1.KeyPress, T_AC2.KeyPress, T_AC3.KeyPress, T_AC4.KeyPress, T_AC5.KeyPress, T_IA.KeyPress, T_IU.KeyPress, T_UR.KeyPress, T_DD.KeyPress, T_AD.KeyPress, T_DE.KeyPress, T_COGS.KeyPress
        Try
            ' Chr(13) is the carriage return that KeyPress reports for the Enter key.
            If e.KeyChar = Chr(13) Then
                ' IsEnter is raised for every box except T_ID. It is cleared again below when the
                ' lookup returns no rows.
                If sender IsNot T_ID Then IsEnter = True
                ' The popup is a child control rather than a window (TopLevel False), so Location
                ' is in form coordinates. The code boxes sit inside GB, so GB's offset is added,
                ' while T_ID gets no offset. Y is sender.Bottom - 1, so the popup overlaps the
                ' box's bottom border by one pixel. Width is GB.Right - sender.Left - GB.Left:
                ' with GB.Left 10, GB.Right 610 and sender.Left 100, X is 110 and the width is
                ' 500, so the popup ends at 610. sender's Left and Bottom are read late-bound from
                ' Object.
                Dim Temp_Form As New CustomClass.SHOW With {.TopLevel = False, .Pro_TextBox = sender, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .Location = New Drawing.Point(If(sender Is T_ID, 0, GB.Left) + sender.Left, If(sender Is T_ID, 0, GB.Top) + sender.Bottom - 1), .Width = GB.Right - sender.Left - GB.Left}
                ' The popup's grid is found by its control name "dgv". TryCast yields Nothing if
                ' that control is missing or of another type, and the AddHandler lines below would
                ' then throw into the Catch.
                Dim Temp_GridView As CustomClass.CustomDataGridView = TryCast(Temp_Form.Controls.Item("dgv"), CustomClass.CustomDataGridView)
                ' Handlers are attached before Show, so closing, double-clicks and key presses in
                ' the popup are handled from the moment it appears. The same three handlers serve
                ' the popups of all sixteen boxes.
                AddHandler Temp_Form.FormClosing, AddressOf Temp_Form_Closing
                AddHandler Temp_GridView.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler Temp_GridView.KeyDown, AddressOf Temp_GridView_KeyDown
                ' CTRL is a form-level field set in each branch, so code that runs after this
                ' handler returns can tell which box the popup belongs to. Each branch also fills
                ' Pro_ProcedureName and the two parameters in that order.
                If sender Is T_IC Then
                    CTRL = CTRL_KEYPRESS.T_IC
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_IC.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_REV Then
                    CTRL = CTRL_KEYPRESS.T_REV
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_REV.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_REV_RET Then
                    CTRL = CTRL_KEYPRESS.T_REV_RET
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_REV_RET.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_COGS Then
                    CTRL = CTRL_KEYPRESS.T_COGS
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_COGS.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_AC1 Then
                    CTRL = CTRL_KEYPRESS.T_AC1
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_AC1.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_AC2 Then
                    CTRL = CTRL_KEYPRESS.T_AC2
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_AC2.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_AC3 Then
                    CTRL = CTRL_KEYPRESS.T_AC3
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_AC3.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_AC4 Then
                    CTRL = CTRL_KEYPRESS.T_AC4
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_AC4.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_AC5 Then
                    CTRL = CTRL_KEYPRESS.T_AC5
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_AC5.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_IA Then
                    CTRL = CTRL_KEYPRESS.T_IA
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_IA.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_IU Then
                    CTRL = CTRL_KEYPRESS.T_IU
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_IU.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_UR Then
                    CTRL = CTRL_KEYPRESS.T_UR
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_UR.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_DD Then
                    CTRL = CTRL_KEYPRESS.T_DD
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_DD.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_AD Then
                    CTRL = CTRL_KEYPRESS.T_AD
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_AD.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_DE Then
                    CTRL = CTRL_KEYPRESS.T_DE
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp_Form.Pro_Param.Add(T_DE.Text.Trim)
                    Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_ID Then
                    ' T_ID's popup uses the same procedure and "FALSE" flag as B_ID's modal
                    ' dialog, so the Enter and button paths query the same way.
                    CTRL = CTRL_KEYPRESS.T_ID
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_GRO"
                    Temp_Form.Pro_Param.Add(T_ID.Text.Trim)
                    Temp_Form.Pro_Param.Add("FALSE")
                End If
                With Temp_Form
                    ' Adding the popup to Me.Controls makes it a child of the form itself, not of
                    ' GB, which is why GB's offset was added to Location above.
                    Me.Controls.Add(Temp_Form)
                    ' BringToFront stacks the popup above GB and any other control it overlaps.
                    .BringToFront()
                    .Show()
                    ' Focus moves to the grid so keystrokes reach it and the KeyDown handler
                    ' attached above.
                    .DGV.Focus()
                    ' The row count is read after Show, so any rows the popup fills in while being
                    ' shown are counted. With two or more rows the popup stays open for the user
                    ' to choose.
                    Select Case .DGV.RowCount
                        Case 0
                            ' With no rows, IsEnter is reset before Close, so it is already False
                            ' by the time any closing handler runs. A no-data warning follows.
                            IsEnter = False
                            .Close()
                            Loading_Message(MSG_TYPE.Warning, MSG_KEY.NoData)
                        Case 1
                            ' A single row is taken at once through the same DoubleClick_KeyPress
                            ' path a double-click uses, so the user never has to pick it.
                            DoubleClick_KeyPress(Temp_GridView)
                    End Select
                End With
            End If
        Catch ex As Exception
            ' As in Button_Click, a failure here, such as the popup having no grid named dgv,
            ' surfaces as an error message instead of leaving the event.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ExceptionMessage, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Every popup grid created in TextBox_KeyPress shares this handler. It forwards real cell
    ''' double-clicks to DoubleClick_KeyPress.
    ''' </summary>
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' An index of -1 marks the column header row or the row header column, so double-clicks on
        ' headers are ignored. And evaluates both tests.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            ' sender is the grid itself, which matches the single-row shortcut in TextBox_KeyPress
            ' that passes Temp_GridView.
            DoubleClick_KeyPress(sender)
        End If
    End Sub

End Class
