' Edits the default settings of one POS location, identified by the id in T_ID. The settings are a
' class code plus cash, service charge, tips, revenue, COGS and discount account codes, and the
' last three are guarded by override check boxes. Loading fills the form from a stored procedure
' when it opens. Each code can be picked through a modal DIALOG from its button, or by pressing
' Enter in its box, which embeds a SHOW grid under that box. The field CTRL remembers which box
' opened that grid, so the pick and closing handlers know which id and name pair to fill and
' refocus. Leaving a box checks the code against its master table, and Save writes the location
' row and replaces its account rows.
Imports CustomClass
Imports CustomClass.CustomModule

Public Class MT_LOC_POS_DEF_SET

    ''' <summary>
    ''' Records which code box opened the embedded grid. TextBox_KeyPress sets it before showing the
    ''' grid, and DoubleClick_KeyPress and Temp_Form_Closing read it afterwards, so only one grid
    ''' lookup is tracked at a time. Until the first Enter it holds T_CLA, the enum's first member.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' One member per lookup target: T_CLA stands for the class code pair, and each other member
    ''' stands for the account box of the same name.
    ''' </summary>
    Public Enum CTRL_KEYPRESS
        T_CLA
        T_CASH_ID
        T_SC_ID
        T_TIPS_ID
        T_REV_ID
        T_COGS_ID
        T_DIS_ID
    End Enum
    ''' <summary>
    ''' Loading reads T_ID, so the caller must fill T_ID before the form is shown.
    ''' </summary>
    Public Sub MT_LOC_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
        Loading()
    End Sub
    Private Sub Loading()
        Dim db As DataTable
        ' Passes the trimmed location id as P1 and uses only the first row of the first result
        ' table. With no rows, every field keeps its current text.
        db = GetProcedure("POS_LOADING_LOC_DEF_SET", "P1", T_ID.Text.Trim).Tables(0)
        If db.Rows.Count > 0 Then
            T_CLA_ID.Text = db(0)("var_claid")
            T_CLA_NAME.Text = db(0)("var_cla_name")
            ' Setting these boxes raises K_REV_CheckedChanged whenever the value changes, which
            ' enables or disables the matching code box and button. A box loaded with the value it
            ' already has raises nothing.
            K_REV.Checked = ToBoolean(db(0)("tin_over_rev"))
            K_COGS.Checked = ToBoolean(db(0)("tin_over_cogs"))
            K_DIS.Checked = ToBoolean(db(0)("tin_over_dis"))

            T_CASH_ID.Text = db(0)("Cash_ID")
            T_CASH_NAME.Text = db(0)("Cash_Name")
            T_SC_ID.Text = db(0)("SVC_ID")
            T_SC_NAME.Text = db(0)("SVC_Name")
            T_TIPS_ID.Text = db(0)("TIPS_ID")
            T_TIPS_NAME.Text = db(0)("TIPS_Name")
            T_REV_ID.Text = db(0)("REVENUE_ID")
            T_REV_NAME.Text = db(0)("REVENUE_Name")
            T_COGS_ID.Text = db(0)("COGS_ID")
            T_COGS_NAME.Text = db(0)("COGS_Name")
            T_DIS_ID.Text = db(0)("DIS_ID")
            T_DIS_NAME.Text = db(0)("DIS_Name")
        End If
    End Sub
    ''' <summary>
    ''' Picks a code through a modal DIALOG. The class button queries DORVOLIO_PRO_DIALOG_MT_CLA,
    ''' and the six account buttons all query DORVOLIO_PRO_DIALOG_MT_ACC. Each passes the box's
    ''' current trimmed code and the string TRUE as parameters. On OK, cell 0 of the first selected
    ''' row becomes the id and cell 1 the name; on any other result both boxes stay as they were.
    ''' </summary>
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles _
        B_CLA.Click, _
        B_CASH.Click, _
        B_SC.Click, _
        B_TIPS.Click, _
        B_REV.Click, _
        B_COGS.Click, _
        B_DIS.Click
        Try

            If sender Is B_CLA Then
                With New DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"}
                    .Pro_Param.Add(T_CLA_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' SelectedRows(0) raises an exception when no row is selected. The Catch
                        ' below reports it as a critical message, and the boxes are left
                        ' unchanged.
                        Dim i As DataGridViewRow = .dgv.SelectedRows(0)
                        T_CLA_ID.Text = i.Cells(0).Value
                        T_CLA_NAME.Text = i.Cells(1).Value
                    End If
                    .Dispose()
                End With

            ElseIf sender Is B_CASH Then
                With New DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                    .Pro_Param.Add(T_CASH_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim i As DataGridViewRow = .dgv.SelectedRows(0)
                        T_CASH_ID.Text = i.Cells(0).Value
                        T_CASH_NAME.Text = i.Cells(1).Value
                    End If
                    .Dispose()
                End With

            ElseIf sender Is B_SC Then
                With New DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                    .Pro_Param.Add(T_SC_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim i As DataGridViewRow = .dgv.SelectedRows(0)
                        T_SC_ID.Text = i.Cells(0).Value
                        T_SC_NAME.Text = i.Cells(1).Value
                    End If
                    .Dispose()
                End With

            ElseIf sender Is B_TIPS Then
                With New DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                    .Pro_Param.Add(T_TIPS_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim i As DataGridViewRow = .dgv.SelectedRows(0)
                        T_TIPS_ID.Text = i.Cells(0).Value
                        T_TIPS_NAME.Text = i.Cells(1).Value
                    End If
                    .Dispose()
                End With

            ElseIf sender Is B_REV Then
                With New DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                    .Pro_Param.Add(T_REV_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim i As DataGridViewRow = .dgv.SelectedRows(0)
                        T_REV_ID.Text = i.Cells(0).Value
                        T_REV_NAME.Text = i.Cells(1).Value
                    End If
                    .Dispose()
                End With

            ElseIf sender Is B_COGS Then
                With New DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                    .Pro_Param.Add(T_COGS_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim i As DataGridViewRow = .dgv.SelectedRows(0)
                        T_COGS_ID.Text = i.Cells(0).Value
                        T_COGS_NAME.Text = i.Cells(1).Value
                    End If
                    .Dispose()
                End With

            ElseIf sender Is B_DIS Then
                With New DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                    .Pro_Param.Add(T_DIS_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim i As DataGridViewRow = .dgv.SelectedRows(0)
                        T_DIS_ID.Text = i.Cells(0).Value
                        T_DIS_NAME.Text = i.Cells(1).Value
                    End If
                    .Dispose()
                End With
            End If

        Catch ex As Exception
            ' Any failure in a lookup, including opening the dialog, ends up here, and only the
            ' exception text is shown.
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.No_Keyword, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Opens an inline lookup when Enter (character 13) is pressed in a code box; other keys pass
    ''' through untouched. The popup is a SHOW form made non-top-level and added to this form's
    ''' controls, so it sits inside this form directly under the box.
    ''' </summary>
    Public Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _
        T_CASH_ID.KeyPress, _
        T_SC_ID.KeyPress, _
        T_TIPS_ID.KeyPress, _
        T_REV_ID.KeyPress, _
        T_COGS_ID.KeyPress, _
        T_DIS_ID.KeyPress, _
        T_CLA_ID.KeyPress

        Try

            If e.KeyChar = Chr(13) Then
                Dim TLeft As Integer = sender.Left

                ' Location and Width put the popup's top one pixel above the box's bottom edge and
                ' stretch it from the box's left edge to the right edge of T_CLA_NAME. For
                ' example, a box at Left 120 with Bottom 60, and T_CLA_NAME.Right at 520, gives a
                ' popup at (120, 59) that is 400 pixels wide.
                Dim Temp As New SHOW With {
                    .TopLevel = False,
                    .Pro_TextBox = sender,
                    .Anchor = (AnchorStyles.Bottom Or AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right),
                    .Location = New Point(TLeft, sender.Bottom - 1),
                    .Width = T_CLA_NAME.Right - TLeft
                }
                ' The grid is found by the control name dgv. The three handlers attached here send
                ' closing, double-clicks and Enter on that grid back to this form.
                Dim DGV As CustomDataGridView = TryCast(Temp.Controls("dgv"), CustomDataGridView)
                AddHandler Temp.FormClosing, New FormClosingEventHandler(AddressOf Temp_Form_Closing)
                AddHandler DGV.CellDoubleClick, New DataGridViewCellEventHandler(AddressOf Temp_GridView_CellDoubleClick)
                AddHandler DGV.KeyDown, New KeyEventHandler(AddressOf Temp_GridView_KeyDown)

                ' CTRL must be set before Show so the pick and closing handlers fill and refocus
                ' this same box. The parameters are the box's trimmed text and TRUE, matching the
                ' Button_Click dialogs.
                If sender Is T_CASH_ID Then
                    CTRL = CTRL_KEYPRESS.T_CASH_ID
                    Temp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp.Pro_Param.Add(T_CASH_ID.Text.Trim)
                    Temp.Pro_Param.Add("TRUE")

                ElseIf sender Is T_SC_ID Then
                    CTRL = CTRL_KEYPRESS.T_SC_ID
                    Temp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp.Pro_Param.Add(T_SC_ID.Text.Trim)
                    Temp.Pro_Param.Add("TRUE")

                ElseIf sender Is T_TIPS_ID Then
                    CTRL = CTRL_KEYPRESS.T_TIPS_ID
                    Temp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp.Pro_Param.Add(T_TIPS_ID.Text.Trim)
                    Temp.Pro_Param.Add("TRUE")

                ElseIf sender Is T_REV_ID Then
                    CTRL = CTRL_KEYPRESS.T_REV_ID
                    Temp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp.Pro_Param.Add(T_REV_ID.Text.Trim)
                    Temp.Pro_Param.Add("TRUE")

                ElseIf sender Is T_COGS_ID Then
                    CTRL = CTRL_KEYPRESS.T_COGS_ID
                    Temp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp.Pro_Param.Add(T_COGS_ID.Text.Trim)
                    Temp.Pro_Param.Add("TRUE")

                ElseIf sender Is T_DIS_ID Then
                    CTRL = CTRL_KEYPRESS.T_DIS_ID
                    Temp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    Temp.Pro_Param.Add(T_DIS_ID.Text.Trim)
                    Temp.Pro_Param.Add("TRUE")

                ElseIf sender Is T_CLA_ID Then
                    CTRL = CTRL_KEYPRESS.T_CLA
                    Temp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    Temp.Pro_Param.Add(T_CLA_ID.Text.Trim)
                    Temp.Pro_Param.Add("TRUE")
                End If

                With Temp
                    Me.Controls.Add(Temp)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' RowCount is read right after Show. Zero rows closes the popup, which returns
                    ' focus through Temp_Form_Closing, and shows an empty-record message. Exactly
                    ' one row is taken at once through DoubleClick_KeyPress, which fills the box
                    ' only if that row is selected. Two or more rows leave the list open for a
                    ' choice.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Information, MSG_KEY.Empty_Record)
                        Case 1
                            DoubleClick_KeyPress(DGV)
                    End Select
                End With
            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.No_Keyword, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Runs each time the popup closes, whether after a pick or an empty result, and puts focus
    ''' back on the code box recorded in CTRL.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_CASH_ID
                T_CASH_ID.Focus()
            Case CTRL_KEYPRESS.T_SC_ID
                T_SC_ID.Focus()
            Case CTRL_KEYPRESS.T_TIPS_ID
                T_TIPS_ID.Focus()
            Case CTRL_KEYPRESS.T_REV_ID
                T_REV_ID.Focus()
            Case CTRL_KEYPRESS.T_COGS_ID
                T_COGS_ID.Focus()
            Case CTRL_KEYPRESS.T_DIS_ID
                T_DIS_ID.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA_ID.Focus()
        End Select
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' An index of -1 means a header cell, so double-clicks on column or row headers do not
        ' pick a row.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    ''' <summary>
    ''' Copies cell 0 and cell 1 of the first selected grid row into the id and name boxes chosen by
    ''' CTRL, then closes the popup, which raises Temp_Form_Closing. The popup is looked up among
    ''' this form's controls by the name SHOW. With no selected row, nothing is copied and the popup
    ''' stays open.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim Temp As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If DGV.SelectedRows.Count > 0 Then
            Dim i As DataGridViewRow = DGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_CLA
                    T_CLA_ID.Text = i.Cells(0).Value
                    T_CLA_NAME.Text = i.Cells(1).Value
                    Temp.Close()
                Case CTRL_KEYPRESS.T_CASH_ID
                    T_CASH_ID.Text = i.Cells(0).Value
                    T_CASH_NAME.Text = i.Cells(1).Value
                    Temp.Close()
                Case CTRL_KEYPRESS.T_SC_ID
                    T_SC_ID.Text = i.Cells(0).Value
                    T_SC_NAME.Text = i.Cells(1).Value
                    Temp.Close()
                Case CTRL_KEYPRESS.T_TIPS_ID
                    T_TIPS_ID.Text = i.Cells(0).Value
                    T_TIPS_NAME.Text = i.Cells(1).Value
                    Temp.Close()
                Case CTRL_KEYPRESS.T_REV_ID
                    T_REV_ID.Text = i.Cells(0).Value
                    T_REV_NAME.Text = i.Cells(1).Value
                    Temp.Close()
                Case CTRL_KEYPRESS.T_COGS_ID
                    T_COGS_ID.Text = i.Cells(0).Value
                    T_COGS_NAME.Text = i.Cells(1).Value
                    Temp.Close()
                Case CTRL_KEYPRESS.T_DIS_ID
                    T_DIS_ID.Text = i.Cells(0).Value
                    T_DIS_NAME.Text = i.Cells(1).Value
                    Temp.Close()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Enter in the grid picks the selected row the same way a double-click does; every other key
    ''' is left to the grid.
    ''' </summary>
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Each override box controls only its own code box and button. The code and name are not
    ''' cleared when a box is unchecked, so checking it again shows them once more.
    ''' </summary>
    Private Sub K_REV_CheckedChanged(sender As Object, e As EventArgs) Handles K_REV.CheckedChanged, K_COGS.CheckedChanged, K_DIS.CheckedChanged
        If sender Is K_REV Then
            T_REV_ID.Enabled = K_REV.Checked
            B_REV.Enabled = K_REV.Checked
        ElseIf sender Is K_COGS Then
            T_COGS_ID.Enabled = K_COGS.Checked
            B_COGS.Enabled = K_COGS.Checked
        ElseIf sender Is K_DIS Then
            T_DIS_ID.Enabled = K_DIS.Checked
            B_DIS.Enabled = K_DIS.Checked
        End If
    End Sub
    ''' <summary>
    ''' Save and Close share this handler. Save first updates the location row matched by var_id
    ''' with the class code and the three override flags. It then rewrites the location's account
    ''' rows in dorvolio_mt_acc_set and closes the form after the success message. Close just closes
    ''' without saving.
    ''' </summary>
    Private Sub MS_CLOSE_Click(sender As Object, e As EventArgs) Handles M_SAVE.Click, MS_CLOSE.Click
        If sender Is M_SAVE Then
            UpdateTable("dorvolio_mt_loc", {"var_id", "=", T_ID.Text.Trim}, _
                        {"var_claid", T_CLA_ID.Text.Trim, _
                         "tin_over_rev", K_REV.Checked, _
                         "tin_over_cogs", K_COGS.Checked, _
                         "tin_over_dis", K_DIS.Checked _
                         })
            'Cash Account
            DeleteTable("dorvolio_mt_acc_set", {"var_type", "=", "CASH-RCP", "AND", _
                                           "var_groupid", "=", T_ID.Text.Trim})
            ' Each account type follows the same pattern: delete any row for this type and
            ' location, then insert one with sub-group DEFAULT, so repeated saves keep one row per
            ' type. The cash, service charge and tips rows are written on every save, even when
            ' their box is empty after a failed Leave check.
            InsertTable("dorvolio_mt_acc_set", {"var_type", "CASH-RCP", _
                                           "var_groupid", T_ID.Text.Trim, _
                                           "var_subgroupid", "DEFAULT", _
                                           "var_accid", T_CASH_ID.Text.Trim})
            'Service Charge Account
            DeleteTable("dorvolio_mt_acc_set", {"var_type", "=", "POS-SVC", "AND", _
                                           "var_groupid", "=", T_ID.Text.Trim})
            InsertTable("dorvolio_mt_acc_set", {"var_type", "POS-SVC", _
                                           "var_groupid", T_ID.Text.Trim, _
                                           "var_subgroupid", "DEFAULT", _
                                           "var_accid", T_SC_ID.Text.Trim})
            'Tips Account
            DeleteTable("dorvolio_mt_acc_set", {"var_type", "=", "POS-TIPS", "AND", _
                                           "var_groupid", "=", T_ID.Text.Trim})
            InsertTable("dorvolio_mt_acc_set", {"var_type", "POS-TIPS", _
                                           "var_groupid", T_ID.Text.Trim, _
                                           "var_subgroupid", "DEFAULT", _
                                           "var_accid", T_TIPS_ID.Text.Trim})
            'Revenue Account
            If K_REV.Checked = True Then
                ' Override rows are replaced only while their box is checked. Unchecking a box
                ' saves the flag as False but leaves any earlier REVENUE, COGS or DISC-AR-IN row
                ' for this location in dorvolio_mt_acc_set.
                DeleteTable("dorvolio_mt_acc_set", {"var_type", "=", "REVENUE", "AND", _
                                               "var_groupid", "=", T_ID.Text.Trim})
                InsertTable("dorvolio_mt_acc_set", {"var_type", "REVENUE", _
                                               "var_groupid", T_ID.Text.Trim, _
                                               "var_subgroupid", "DEFAULT", _
                                               "var_accid", T_REV_ID.Text.Trim})
            End If
            'COGS Account
            If K_COGS.Checked = True Then
                DeleteTable("dorvolio_mt_acc_set", {"var_type", "=", "COGS", "AND", _
                                               "var_groupid", "=", T_ID.Text.Trim})
                InsertTable("dorvolio_mt_acc_set", {"var_type", "COGS", _
                                               "var_groupid", T_ID.Text.Trim, _
                                               "var_subgroupid", "DEFAULT", _
                                               "var_accid", T_COGS_ID.Text.Trim})
            End If
            'Discount Account
            If K_DIS.Checked = True Then
                DeleteTable("dorvolio_mt_acc_set", {"var_type", "=", "DISC-AR-IN", "AND", _
                                               "var_groupid", "=", T_ID.Text.Trim})
                InsertTable("dorvolio_mt_acc_set", {"var_type", "DISC-AR-IN", _
                                               "var_groupid", T_ID.Text.Trim, _
                                               "var_subgroupid", "DEFAULT", _
                                               "var_accid", T_DIS_ID.Text.Trim})
            End If

            MsgBox("POS Location Default Setting Saving Success!", MsgBoxStyle.Information, AppMsg)
            Me.Close()
        ElseIf sender Is MS_CLOSE Then
            Me.Close()
        End If
    End Sub
    Private Sub T_CLA_ID_Leave(sender As Object, e As EventArgs) Handles T_CLA_ID.Leave
        ' Same exact-match check as the account fields, but against dorvolio_mt_cla.
        Dim db As DataTable = GetTable("dorvolio_mt_cla", _
                                       "COALESCE(var_id,'') AS 'var_id'," & _
                                       "COALESCE(var_name,'') AS 'var_name'", Nothing, {"var_id", "=", T_CLA_ID.Text.Trim}, Nothing, Nothing)
        ' The select list fixes column 0 as var_id and column 1 as var_name, and COALESCE turns
        ' nulls into empty strings before they reach the boxes. Only the first matching row is
        ' used.
        If db.Rows.Count > 0 Then
            T_CLA_ID.Text = db(0)(0)
            T_CLA_NAME.Text = db(0)(1)
        Else
            T_CLA_ID.Text = ""
            T_CLA_NAME.Text = ""
        End If
    End Sub
    Private Sub T_CASH_ID_Leave(sender As Object, e As EventArgs) Handles _
        T_CASH_ID.Leave, _
        T_SC_ID.Leave, _
        T_TIPS_ID.Leave, _
        T_REV_ID.Leave, _
        T_COGS_ID.Leave, _
        T_DIS_ID.Leave
        ' sender is used late-bound, so Text comes from whichever account box lost focus, and the
        ' same query serves all six boxes.
        Dim db As DataTable = GetTable("dorvolio_mt_acc", _
                                       "COALESCE(var_id,'') AS 'var_id'," & _
                                       "COALESCE(var_name,'') AS 'var_name'", Nothing, {"var_id", "=", sender.Text.Trim}, Nothing, Nothing)
        ' A code with an exact var_id match is replaced by the stored id and its name. Any other
        ' value clears both the code and the name, so a code left in a box has matched a row in
        ' dorvolio_mt_acc.
        If db.Rows.Count > 0 Then
            ' Columns 0 and 1 are var_id and var_name, in the order of the select list.
            If sender Is T_CASH_ID Then
                T_CASH_ID.Text = db(0)(0)
                T_CASH_NAME.Text = db(0)(1)
            ElseIf sender Is T_SC_ID Then
                T_SC_ID.Text = db(0)(0)
                T_SC_NAME.Text = db(0)(1)
            ElseIf sender Is T_TIPS_ID Then
                T_TIPS_ID.Text = db(0)(0)
                T_TIPS_NAME.Text = db(0)(1)
            ElseIf sender Is T_REV_ID Then
                T_REV_ID.Text = db(0)(0)
                T_REV_NAME.Text = db(0)(1)
            ElseIf sender Is T_COGS_ID Then
                T_COGS_ID.Text = db(0)(0)
                T_COGS_NAME.Text = db(0)(1)
            ElseIf sender Is T_DIS_ID Then
                T_DIS_ID.Text = db(0)(0)
                T_DIS_NAME.Text = db(0)(1)
            End If
        Else
            If sender Is T_CASH_ID Then
                T_CASH_ID.Text = ""
                T_CASH_NAME.Text = ""
            ElseIf sender Is T_SC_ID Then
                T_SC_ID.Text = ""
                T_SC_NAME.Text = ""
            ElseIf sender Is T_TIPS_ID Then
                T_TIPS_ID.Text = ""
                T_TIPS_NAME.Text = ""
            ElseIf sender Is T_REV_ID Then
                T_REV_ID.Text = ""
                T_REV_NAME.Text = ""
            ElseIf sender Is T_COGS_ID Then
                T_COGS_ID.Text = ""
                T_COGS_NAME.Text = ""
            ElseIf sender Is T_DIS_ID Then
                T_DIS_ID.Text = ""
                T_DIS_NAME.Text = ""
            End If
        End If
    End Sub
End Class
