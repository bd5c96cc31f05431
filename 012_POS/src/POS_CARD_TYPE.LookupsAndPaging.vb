' Handles the card-type form's lookups and moving from one record to another. A lookup can run in
' two ways. A button opens a modal DIALOG. Enter in a textbox embeds a SHOW form as a child list
' just under that textbox. Both routes copy the chosen row back into the form. CTRL records which
' textbox opened the embedded list, and IsEnter makes T_IC_Leave skip its check when focus leaves
' a textbox for that list. Choosing a card type stores an index and clicks B_N, so every record
' load goes through Pagination_Click and then MyPagination, which refills the account fields and
' the four grids for the current T_ID.
Imports CustomClass.CustomModule
Imports CustomClass

Partial Public Class POS_CARD_TYPE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Points at the att_Button of the grid on the selected tab; only the tab handler at the end of
    ''' this file assigns it.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox

#Region "Constant Var"
    ''' <summary>
    ''' Each button opens a modal DIALOG with a procedure name and two parameters: the trimmed
    ''' textbox text and a flag string ("FALSE" for card types, "TRUE" for accounts). On OK, cells 0
    ''' and 1 of the first selected row are copied into the code and name textboxes. The Using block
    ''' disposes the dialog on every path.
    ''' </summary>
    Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_ID.Click, B_ACC_PAY.Click, B_ACC_POINT.Click, B_ACC_SVC.Click, B_ACC_DIS.Click
        Try
            If sender Is B_ID Then
                Using _DIALOG As New DIALOG
                With _DIALOG
                    .Pro_ProcedureName = "POS_PRO_DIALOG_CARD_TYPE"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    .Pro_Param.Add("FALSE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' Assumes OK always comes with a selected row; otherwise the index throws
                        ' and the Catch below reports it.
                        With .dgv.SelectedRows(0)
                            ' The picked card type id is turned into a position by INDEX_NUM and
                            ' stored in ARR_INDEX(38). Clicking B_N then loads that record through
                            ' Pagination_Click.
                            ARR_INDEX(38) = INDEX_NUM("pos_card_type", .Cells(0).Value, "")
                            B_N.PerformClick()
                        End With
                    End If
                End With
                End Using
            ElseIf sender Is B_ACC_PAY Then
                Using _DIALOG As New DIALOG
                With _DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC_PAY.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_ACC_PAY.Text = .Cells(0).Value
                            T_ACC_PAY_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
                End Using
            ElseIf sender Is B_ACC_POINT Then
                Using _DIALOG As New DIALOG
                With _DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC_POINT.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_ACC_POINT.Text = .Cells(0).Value
                            T_ACC_POINT_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
                End Using
            ElseIf sender Is B_ACC_DIS Then
                Using _DIALOG As New DIALOG
                With _DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC_DIS.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_ACC_DIS.Text = .Cells(0).Value
                            T_ACC_DIS_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
                End Using
            ElseIf sender Is B_ACC_SVC Then
                Using _DIALOG As New DIALOG
                With _DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC_SVC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_ACC_SVC.Text = .Cells(0).Value
                            T_ACC_SVC_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
                End Using
            End If
        Catch ex As Exception
            ' Failures from any lookup are shown as a system error message instead of being raised
            ' to the caller.
            Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.SYSTEM_ERROR, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Enter opens the inline SHOW list in place of the modal dialog, using the same procedure and
    ''' parameters as Button_Click for the same field.
    ''' </summary>
    Public Sub TextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress, T_ACC_POINT.KeyPress, T_ACC_PAY.KeyPress, T_ACC_DIS.KeyPress, T_ACC_SVC.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then
                ' Only the account textboxes have the Leave check. Setting IsEnter stops that
                ' check from clearing or overwriting their text when focus moves into the embedded
                ' grid.
                IsEnter = (sender IsNot T_ID)
                Dim Temp_SHOW As New SHOW
                With Temp_SHOW
                    ' TopLevel must be False before a Form can be added to Me.Controls as a child
                    ' control.
                    .TopLevel = False
                    .Pro_TextBox = DirectCast(sender, TextBox)
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
                    ' Places the list just under the textbox, overlapping its bottom edge by one
                    ' pixel. For example, Left=120, Bottom=45 and Me.Right=800 give location
                    ' (120,44) and width 680.
                    .Location = New Point(sender.Left, sender.Bottom - 1)
                    .Width = Me.Right - sender.Left
                    Dim _GridView As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    ' The handlers are attached before Show, so picks made with a double-click or
                    ' Enter, and closing the list, all come back to this form.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler _GridView.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler _GridView.KeyDown, AddressOf Temp_GridView_KeyDown
                    ' CTRL records the source textbox. DoubleClick_KeyPress uses it to decide
                    ' which fields to fill, and Temp_Form_Closing uses it to decide where focus
                    ' returns.
                    If (sender Is T_ID) Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "POS_PRO_DIALOG_CARD_TYPE"
                        .Pro_Param.Add(T_ID.Text.Trim)
                        .Pro_Param.Add("FALSE")
                    ElseIf (sender Is T_ACC_PAY) Then
                        CTRL = CTRL_KEYPRESS.T_ACC_PAY
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC_PAY.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf (sender Is T_ACC_POINT) Then
                        CTRL = CTRL_KEYPRESS.T_ACC_POINT
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC_POINT.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf (sender Is T_ACC_DIS) Then
                        CTRL = CTRL_KEYPRESS.T_ACC_DIS
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC_DIS.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf (sender Is T_ACC_SVC) Then
                        CTRL = CTRL_KEYPRESS.T_ACC_SVC
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC_SVC.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If
                    ' DoubleClick_KeyPress later finds this child again through
                    ' Me.Controls("SHOW").
                    Me.Controls.Add(Temp_SHOW)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' With 0 rows the list closes and a no-data message appears. With exactly 1
                    ' row that row is taken at once. With more rows the list stays open for the
                    ' user.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.INFO_MSG, MSG_KEY.SYSTEM_ND)
                        Case 1
                            DoubleClick_KeyPress(_GridView)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.SYSTEM_ERROR, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Clicks on a header report -1 for a row or column index and are ignored.
    ''' </summary>
    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    ''' <summary>
    ''' Enter in the grid picks the selected row, the same as a double-click.
    ''' </summary>
    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' When the embedded list closes for any reason, focus goes back to the textbox recorded in
    ''' CTRL.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_ACC_PAY
                T_ACC_PAY.Focus()
            Case CTRL_KEYPRESS.T_ACC_POINT
                T_ACC_POINT.Focus()
            Case CTRL_KEYPRESS.T_ACC_DIS
                T_ACC_DIS.Focus()
            Case CTRL_KEYPRESS.T_ACC_SVC
                T_ACC_SVC.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Copies cells 0 and 1 of the first selected row into the fields chosen by CTRL, then closes
    ''' the embedded SHOW form. The T_ID case loads the record instead, the same way Button_Click
    ''' does.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim Temp_SHOW As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim _Grid As CustomDataGridView = TryCast(sender, CustomDataGridView)
        ' If no row is selected nothing is copied and the list stays open.
        If _Grid.SelectedRows.Count > 0 Then
            With _Grid.SelectedRows(0)
                Select Case CTRL
                    Case CTRL_KEYPRESS.T_ID
                        ARR_INDEX(38) = INDEX_NUM("pos_card_type", .Cells(0).Value, "")
                        B_N.PerformClick()
                        Temp_SHOW.Close()
                    Case CTRL_KEYPRESS.T_ACC_PAY
                        T_ACC_PAY.Text = .Cells(0).Value
                        T_ACC_PAY_NAME.Text = .Cells(1).Value
                    Case CTRL_KEYPRESS.T_ACC_POINT
                        T_ACC_POINT.Text = .Cells(0).Value
                        T_ACC_POINT_NAME.Text = .Cells(1).Value
                    Case CTRL_KEYPRESS.T_ACC_DIS
                        T_ACC_DIS.Text = .Cells(0).Value
                        T_ACC_DIS_NAME.Text = .Cells(1).Value
                    Case CTRL_KEYPRESS.T_ACC_SVC
                        T_ACC_SVC.Text = .Cells(0).Value
                        T_ACC_SVC_NAME.Text = .Cells(1).Value
                End Select
                Temp_SHOW.Close()
            End With
        End If
    End Sub
    ''' <summary>
    ''' The clicked button decides which MOVE routine runs, and any sender that is not B_F, B_P or
    ''' B_N falls to MOVE_L. All four receive the same table, field, order, offset and condition
    ''' arguments. MyPagination then refreshes the data that depends on the new T_ID.
    ''' </summary>
    Sub Pagination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.pos_card_type, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.pos_card_type, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.pos_card_type, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.pos_card_type, Ctr, Cond, 0)
            End If
            MyPagination()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.SYSTEM_ERROR, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Puts the toolbar into save mode and clears the account fields. It then calls
    ''' POS_PRO_LOAD_CARD_ITE with T_ID and expects at least five result tables: table 0 fills the
    ''' account fields, and tables 1 to 4 fill DGV_DIS, DGV_PMT, DGV_PC and DGV_IPP.
    ''' </summary>
    Public Sub MyPagination()
        M_SAVE.Tag = "Save"
        EnableCtrl(True, New ToolStripMenuItem() {M_DELETE, M_ATTACH, M_DUP, M_SAVE})
        ' Clearing first makes an account type that is missing from table 0 show as blank instead
        ' of keeping the previous record's value.
        ClearCtrl(New Control() {T_ACC_PAY, T_ACC_PAY_NAME, T_ACC_POINT, T_ACC_POINT_NAME, T_ACC_DIS, T_ACC_DIS_NAME, T_ACC_SVC, T_ACC_SVC_NAME}, True)
        Dim Dataset As DataSet = GetProcedure("POS_PRO_LOAD_CARD_ITE", "P1", T_ID.Text.Trim)
        For Each _Prod As DataRow In Dataset.Tables(0).Rows
            ' A var_type outside the four cases is ignored. If one type appears twice, the later
            ' row wins.
            Select Case _Prod("var_type")
                Case "MEM-CARD-PAY"
                    T_ACC_PAY.Text = _Prod("var_accid")
                    T_ACC_PAY_NAME.Text = _Prod("var_name")
                Case "MEM-CARD-POINT"
                    T_ACC_POINT.Text = _Prod("var_accid")
                    T_ACC_POINT_NAME.Text = _Prod("var_name")
                Case "MEM-CARD-DIS"
                    T_ACC_DIS.Text = _Prod("var_accid")
                    T_ACC_DIS_NAME.Text = _Prod("var_name")
                Case "MEM-CARD-SVC"
                    T_ACC_SVC.Text = _Prod("var_accid")
                    T_ACC_SVC_NAME.Text = _Prod("var_name")
            End Select
        Next
        ' The grids are emptied before refilling so rows from the previous record do not pile up.
        DGV_DIS.Rows.Clear()
        DGV_PMT.Rows.Clear()
        DGV_PC.Rows.Clear()
        DGV_IPP.Rows.Clear()
        Dataset.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(dr) DGV_DIS.Rows.Add(dr("var_itemid"), dr("var_name"), dr("var_uomid")))
        Dataset.Tables(2).Rows.Cast(Of DataRow).ToList.ForEach(Sub(dr) DGV_PMT.Rows.Add(dr("var_itemid"), dr("var_name"), dr("var_uomid")))
        ' CDbl throws on a DBNull amount or point. When called from Pagination_Click, that error
        ' is caught and shown there.
        Dataset.Tables(3).Rows.Cast(Of DataRow).ToList.ForEach(Sub(dr) DGV_PC.Rows.Add(dr("var_curid"), CDbl(dr("dou_amt")), CDbl(dr("dou_point"))))
        Dataset.Tables(4).Rows.Cast(Of DataRow).ToList.ForEach(Sub(dr) DGV_IPP.Rows.Add(dr("var_itemid"), dr("var_name"), dr("var_uomid"), CDbl(dr("dou_point"))))
        T_NAME.Focus()
        ' Attachments are keyed by the path "POS_CARD_TYPE\" plus the trimmed card type id.
        MyAttachFile("POS_CARD_TYPE\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub
#End Region

#Region "Custom Var"
    ''' <summary>
    ''' On leaving an account textbox, looks for an exact var_id match in the account table. A match
    ''' rewrites the code as stored and fills its name, and no match clears both. The check is
    ''' skipped once after Enter opened the inline list.
    ''' </summary>
    Private Sub T_IC_Leave(sender As Object, e As EventArgs) Handles T_ACC_POINT.Leave, T_ACC_PAY.Leave, T_ACC_DIS.Leave, T_ACC_SVC.Leave
        If IsEnter Then
            IsEnter = False
            Return
        End If
        ' COALESCE turns null id or name into an empty string, so the text assignments below never
        ' receive DBNull.
        Dim _tb As DataTable = GetTable("dorvolio_mt_acc", "COALESCE(var_id,'') AS 'var_id',COALESCE(var_name,'') AS 'var_name'", Nothing, New Object() {"var_id", "=", sender.Text.Trim}, Nothing, Nothing)
        If _tb.Rows.Count > 0 Then
            If sender Is T_ACC_POINT Then
                T_ACC_POINT.Text = _tb(0)(0)
                T_ACC_POINT_NAME.Text = _tb(0)(1)
            ElseIf sender Is T_ACC_PAY Then
                T_ACC_PAY.Text = _tb(0)(0)
                T_ACC_PAY_NAME.Text = _tb(0)(1)
            ElseIf sender Is T_ACC_DIS Then
                T_ACC_DIS.Text = _tb(0)(0)
                T_ACC_DIS_NAME.Text = _tb(0)(1)
            ElseIf sender Is T_ACC_SVC Then
                T_ACC_SVC.Text = _tb(0)(0)
                T_ACC_SVC_NAME.Text = _tb(0)(1)
            End If
        Else
            ' An unknown or empty code leaves both the code and the name blank.
            If sender Is T_ACC_POINT Then
                T_ACC_POINT.Text = ""
                T_ACC_POINT_NAME.Text = ""
            ElseIf sender Is T_ACC_PAY Then
                T_ACC_PAY.Text = ""
                T_ACC_PAY_NAME.Text = ""
            ElseIf sender Is T_ACC_DIS Then
                T_ACC_DIS.Text = ""
                T_ACC_DIS_NAME.Text = ""
            ElseIf sender Is T_ACC_SVC Then
                T_ACC_SVC.Text = ""
                T_ACC_SVC_NAME.Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Character filtering for the amount, point and discount inputs is handed to DoubleInput.
    ''' </summary>
    Private Sub T_AMT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_AMT.KeyPress, T_POINT.KeyPress, T_DIS.KeyPress
        DoubleInput(e, sender)
    End Sub
    ''' <summary>
    ''' Keeps BTN_GRID on the grid of the visible tab; selecting any tab other than TP2 to TP5
    ''' leaves the previous value in place.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TC.SelectedIndexChanged
        If TC.SelectedTab Is TP2 Then
            BTN_GRID = DGV_DIS.att_Button
        ElseIf TC.SelectedTab Is TP3 Then
            BTN_GRID = DGV_PMT.att_Button
        ElseIf TC.SelectedTab Is TP4 Then
            BTN_GRID = DGV_PC.att_Button
        ElseIf TC.SelectedTab Is TP5 Then
            BTN_GRID = DGV_IPP.att_Button
        End If
    End Sub
#End Region

End Class
