' Maintains penalty records in the dorvolio_mt_penalty table: a paged grid lists existing
' penalties, and text boxes plus a combo box enter a new one. Saving with a name typed inserts one
' row under the next free id and appends it to the grid. Saving with the name left empty writes
' back the grid rows collected in Ls through the data adapter. The Edited flag drives the save
' prompts on New and on closing. A pop-up SHOW form, opened from the grid button in the
' Calculation Type column, writes the chosen type into the current row.
Imports CustomClass
Imports CustomClass.CustomModule
Public Class MT_PENALTY
    ''' <summary>
    ''' True while there are unsaved changes. After a save it stays True only if Ls still holds
    ''' rows, and FormClosing cancels the close when it is still True after the save attempt.
    ''' </summary>
    Private Edited As Boolean
    ''' <summary>
    ''' Of these, only Da(0) and Ds.Tables(0) are used, and only on the grid save path.
    ''' </summary>
    Private Da() As MySql.Data.MySqlClient.MySqlDataAdapter, Ds As DataSet
    ''' <summary>
    ''' Ls holds the grid rows edited since the last grid save, clear or delete. At save time they
    ''' are copied into Ds and written back.
    ''' </summary>
    Private Ls As List(Of DataGridViewRow)
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' BTN_GRID is declared WithEvents, so assigning the grid's button here is what routes its
        ' clicks to ButtonInGrid_Click.
        BTN_GRID = DGV.att_Button

        ' Add any initialization after the InitializeComponent() call.
        GridHeader(DGV, {"Penalty Code", "Penalty Name", "Calculation Type", "Penalty Rate", "Over Days"}, {10, 25, 12, 12, 12}, New String() {}, New ColumnType() {}, Nothing)
        DGV.ShowButtonIndex = {2}
        ' The code is the record key and the calculation type changes only through the pop-up
        ' picker, so neither column can be typed into.
        DGV.Columns("Penalty Code").ReadOnly = True
        DGV.Columns("Calculation Type").ReadOnly = True

        DGV.IsNumberDoubleFormatIndex = {"N6"}
        DGV.IsNumberDoubleIndex = {3}
        DGV.IsNumberIntegerFormatIndex = {"N0"}
        DGV.IsNumberIntegerIndex = {4}

        ' The adapter is built with an int_id parameter, and the grid save reuses it together with
        ' Ds.
        Da = MySqlDataAdapter({"dorvolio_mt_penalty"}, "MT_PENALTY", {"int_id = @int_id"}, Ds)
        Loading()
        Ls = New List(Of DataGridViewRow)
        'Insert Value Combo Box
        Dim Dt_I As DataTable = GetTable("dorvolio_sys_type", "var_name AS `Calculation Type`", "int_sortor", {"var_id", "=", "PENALTY_PERIOD"}, Nothing, Nothing)
        Dt_I.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) C_TYPE.Items.Add(r(0)))
    End Sub
    Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PENALTY"
        Pro_Param.Add("")
        Pro_Param.Add("")
        ' The first load passes mode 2 and page 0; the page buttons below pass modes 3 and 4.
        Call Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub
    ''' <summary>
    ''' Returns True to block the save. Checks run only when a name is typed, so the grid save path
    ''' with an empty name always passes. A duplicate name asks for confirmation with No as the
    ''' default, and answering No aborts. An invalid calculation type also aborts.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_NAME.Text.Trim <> "" Then
            If Exist("dorvolio_mt_penalty", "int_id", {"var_name", "=", T_NAME.Text.Trim}, {"penalty name", T_NAME.Text.Trim}, False) Then
                If MsgBox("The penalty name: '" & T_NAME.Text.Trim & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                    T_NAME.Focus()
                    Return True
                End If
            End If
            If InvalidComboBox(C_TYPE, {"Calculation Type"}) Then Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' One handler serves six menu items and branches on which one raised the click.
    ''' </summary>
    Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_SAVE.Click, M_DELETE.Click, M_NEW.Click, M_CLOSE.Click, M_DUP.Click, M_ATTACH.Click
        If sender Is M_NEW Then
            DGV.EndEdit()
            ' Yes runs the full save, which clears the fields itself; Cancel leaves everything as
            ' it is.
            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                    Case MsgBoxResult.Yes
                        M_SAVE.PerformClick()
                    Case MsgBoxResult.No
                        Edited = False
                        ClearCtrl({T_NAME, T_RATE.T_1, T_DAY.T_1, C_TYPE}, True)
                        Ls.Clear()
                    Case Else
                        Exit Sub
                End Select
            Else
                ClearCtrl({T_NAME, T_RATE.T_1, T_DAY.T_1, C_TYPE}, True)
                Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                If Permission_Save() Then Exit Sub
                If T_NAME.Text.Trim <> "" Then
                    ' The next id is MAX(int_id)+1, and COALESCE makes it 1 for an empty table.
                    ' For example, a highest id of 7 gives 8.
                    Dim Dt As DataTable = GetTable("dorvolio_mt_penalty", "COALESCE(MAX(int_id), 0) + 1", Nothing, Nothing, Nothing, Nothing)
                    InsertTable("dorvolio_mt_penalty", "int_id", Dt(0)(0), "var_name", T_NAME.Text.Trim, "var_cal_type", C_TYPE.Text.Trim, "dou_rate", ToDouble(T_RATE.T_1.Text.Trim, 6), "int_day", ToDouble(T_DAY.T_1.Text.Trim, 0))
                    MyLog(ModuleType.MT_PENALTY, ActionType.Save, T_NAME.Text.Trim)
                    Loading_Message(MSG_TYPE.Information_, MSG_KEY.Record_Has_Been_Saved_Format, "penalty", T_NAME.Text.Trim)

                    ' The grid gets the same values that were inserted, so no reload is needed to
                    ' show the new record.
                    DGV.Rows.Add(NullOK(Dt(0)(0)), T_NAME.Text.Trim, C_TYPE.Text.Trim, ToDouble(T_RATE.T_1.Text.Trim, 6), ToDouble(T_DAY.T_1.Text.Trim, 0))
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    ' Committing the pending cell edit first lets CellValueChanged record that row
                    ' in Ls before Ls.Count is checked.
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' Ds is emptied and rebuilt only from the rows in Ls, so only edited rows
                        ' are sent to the database.
                        Ds.Tables(0).Rows.Clear()
                        ' Rows are grouped by lower-cased name to find the first name held by more
                        ' than one row. "Late" and "late" collide, while blank names are ignored.
                        Dim DGV_EN = (From r In DGV.Rows.Cast(Of DataGridViewRow)()
                                     Where Not r.IsNewRow
                                     Group r By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group
                                     Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault()
                        If Not IsNothing(DGV_EN) Then
                            If MsgBox("The penalty name: '" & DGV_EN.Name.ItemId & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                                DGV.Focus()
                                ' Moves the cursor to the last row carrying that duplicate name.
                                DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows Where LCase(r.Cells(1).Value) = DGV_EN.Name.ItemId Select r.Cells(1)).LastOrDefault
                                Exit Sub
                            End If
                        End If

                        ' Any row without a calculation type blocks the whole grid save.
                        Dim DGV_CT = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow And NullOK(r.Cells(2).Value).Trim = "" Select r.Cells(2)).FirstOrDefault
                        If Not IsNothing(DGV_CT) Then
                            Loading_Message(MSG_TYPE.Warning_, MSG_KEY.Please_Insert_Field_Format, "Calculation Type")
                            DGV.Focus()
                            DGV.CurrentCell = DGV_CT
                            Exit Sub
                        End If

                        ' Each row is first added as new, then marked Unchanged, then Modified, so
                        ' Update sends an UPDATE for each row instead of an INSERT. For example,
                        ' edited codes 3 and 5 give two updates.
                        Ls.ForEach(Sub(r) Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value))
                        Ds.Tables(0).AcceptChanges()
                        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())

                        ' The command builder derives the update command from the adapter's
                        ' select; it must exist before Update is called.
                        Dim CmdBuilder As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
                        Da(0).Update(Ds.Tables(0))

                        ' The edited codes are joined for the log and the message, for example "3,
                        ' 5".
                        Dim Dt() As Object = Ls.Select(Function(r) r.Cells(0).Value).ToArray
                        MyLog(ModuleType.MT_PENALTY, ActionType.Edit, String.Join(", ", Dt))
                        Loading_Message(MSG_TYPE.Information_, MSG_KEY.Record_Has_Been_Updated_Format, "penalty", String.Join(", ", Dt))
                    End If
                End If

                ' After an insert, the appended grid row is dropped from Ls so a later grid save
                ' does not write it again. After a grid save, every pending row has been written,
                ' so Ls is emptied.
                If T_NAME.Text.Trim = "" Then Ls.Clear() Else Ls.Remove(DGV.Rows(DGV.RowCount - 1))
                ClearCtrl({T_NAME, T_RATE.T_1, T_DAY.T_1, C_TYPE}, True)
                Edited = Ls.Count > 0
            Catch ex As Exception
                ' On error the code skips the clean-up above, so Ls and Edited keep their values
                ' and the close prompt still appears.
                Loading_Message(MSG_TYPE.Error_, MSG_KEY.Error_Format, ex.Message)
            End Try
        ElseIf sender Is M_DUP Then
            ' Copies the current row into the entry fields so it can be saved as a new record
            ' under a new id.
            If Not IsNothing(DGV.CurrentCell) Then
                Dim Cr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_NAME.Text = NullOK(Cr.Cells(1).Value)
                C_TYPE.SelectedItem = NullOK(Cr.Cells(2).Value)
                T_RATE.T_1.Text = ToDouble(Cr.Cells(3).Value, 6)
                T_DAY.T_1.Text = ToDouble(Cr.Cells(4).Value, 0)
                T_NAME.Focus()
                T_NAME.SelectAll()
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            If Not IsNothing(DGV.CurrentCell) Then
                Dim Cr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not (IsNothing(Cr)) Then
                    ' The upload dialog receives the module name and the record code. After it
                    ' closes, the attachment state of M_ATTACH is refreshed from the folder
                    ' MT_PENALTY\code.
                    With New MT_UPLOAD
                        .Param.Add("MT_PENALTY")
                        .Param.Add(Cr.Cells(0).Value)
                        .ShowDialog()
                        MyAttachFile("MT_PENALTY\" & NullOK(Cr.Cells(0).Value), "", M_ATTACH)
                        .Dispose()
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If DGV.SelectedRows.Count > 0 Then
                ' The code of the first selected row keys the database delete, the log entry and
                ' both messages.
                Dim Data_log As String = (From r As DataGridViewRow In DGV.SelectedRows Select r.Cells(0).Value).FirstOrDefault
                If Loading_Message(MSG_TYPE.Question_, MSG_KEY.Are_You_Sure_You_Want_To_Delete_Format, "penalty", Data_log) Then
                    DeleteTable("dorvolio_mt_penalty", {"int_id", "=", Data_log})
                    MyLog(ModuleType.MT_PENALTY, ActionType.Delete, Data_log)
                    Loading_Message(MSG_TYPE.Information_, MSG_KEY.Record_Has_Been_Deleted_Format, "penalty", Data_log)
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))
                    ClearCtrl({T_NAME, T_RATE.T_1, T_DAY.T_1, C_TYPE}, True)
                    ' Pending grid edits are dropped together with the deleted rows.
                    Ls.Clear()
                    Edited = False
                End If
            End If
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    Sub GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown
        ' The Delete key goes through the menu item, so it gets the same confirmation.
        If e.KeyCode = Keys.Delete Then
            M_DELETE.PerformClick()
        End If
    End Sub
    Sub GridView_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        ' Header cells have index -1 and are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            ' Rows are matched by code in column 0, so Ls keeps at most one row per code. When the
            ' match is a different row object, the new values are copied into the stored row, so
            ' the save writes the latest values under that code.
            Dim Dgv_Cell = Ls.Find(Function(r) r.Cells(0).Value = DGV.Item(0, e.RowIndex).Value)
            If IsNothing(Dgv_Cell) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            ElseIf Dgv_Cell IsNot DGV.Rows(e.RowIndex) Then
                Dim Dgv_Row = DGV.Rows(e.RowIndex)
                With Dgv_Cell
                    .Cells(1).Value = Dgv_Row.Cells(1).Value
                    .Cells(2).Value = Dgv_Row.Cells(2).Value
                    .Cells(3).Value = ToDouble(Dgv_Row.Cells(3).Value, 6)
                    .Cells(4).Value = ToDouble(Dgv_Row.Cells(4).Value, 0)
                End With
            End If
            Edited = True
        End If
    End Sub
    Sub GridView_Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_F.Click, B_P.Click, B_L.Click, B_N.Click
        If sender Is B_F Then
            ' Val turns non-numeric page text into 0, so Next does nothing then and Previous only
            ' moves back from page 2 or later.
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
            End If
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        ElseIf sender Is B_N Then
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        Else
            ' Last page uses mode 4 and passes the current page number.
            Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub
    Sub T_ID_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles T_NAME.TextChanged
        ' Only typing by the user counts as an edit. Text set in code by ClearCtrl or Duplicate
        ' does not, and Duplicate sets Edited itself.
        If sender.Focused Then Edited = True
    End Sub
    Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Commits a pending cell edit so it is counted before Edited is tested.
        DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    M_SAVE.PerformClick()
                    ' A blocked or failed save leaves Edited True, which keeps the form open.
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    Sub MT_CLA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
        Me.Top = 0
        T_RATE.T_2.Text = "%"
        T_DAY.T_2.Text = "Days"
    End Sub
    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim Cr As DataGridViewRow = DGV.Rows(e.RowIndex)
            ' Entering any row refreshes the attachment state for that row's code.
            MyAttachFile("MT_PENALTY\" & NullOK(Cr.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub
    '==========================
    'Create Click Event For Button in Grid
    '==========================
#Region "OPEN POP-FORM GRID"
    Dim WithEvents BTN_GRID As Button
    Public Enum CTRL_KEYPRESS
        T_CALCULATION_TYPE
    End Enum
    ''' <summary>
    ''' CTRL records which field the open pop-up fills; DoubleClick_KeyPress branches on it.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    Sub ButtonInGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim Cr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            ' Only a Tag of "Calculation Type" opens a picker.
            Select Case BTN_GRID.Tag
                Case "Calculation Type"
                    ' The pop-up is made non-top-level so it can be hosted as a child control of
                    ' this form.
                    Dim Frm As New SHOW With {.TopLevel = False, .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right}
                    Dim Temp_Dgv = TryCast(Frm.Controls("dgv"), CustomDataGridView)
                    AddHandler Frm.FormClosing, AddressOf Temp_Form_Closing
                    AddHandler Temp_Dgv.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler Temp_Dgv.KeyDown, AddressOf Temp_GridView_KeyDown
                    Dim Dt As DataTable = GetTable("dorvolio_sys_type", "var_name AS `Calculation Type`", "int_sortor", {"var_id", "=", "PENALTY_PERIOD"}, Nothing, Nothing)
                    Frm.Pro_DT = Dt
                    ' The current cell value is handed to the pop-up through Pro_ProcedureName.
                    Frm.Pro_ProcedureName = NullOK(Cr.Cells("Calculation Type").Value)
                    CTRL = CTRL_KEYPRESS.T_CALCULATION_TYPE
                    With Frm
                        Me.Controls.Add(Frm)
                        Dim R As Rectangle
                        R = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        ' The pop-up is six cell heights tall. A cell in the lower half of the
                        ' grid puts it at the grid's top; otherwise it opens just under the cell.
                        ' For example, with a 400-pixel grid a cell at Y 250 opens the pop-up at
                        ' the top.
                        If R.Y > Me.DGV.Height / 2 Then
                            .Size = New System.Drawing.Size(R.Width, R.Height * 6)
                            .Location = New Point(R.X + Me.DGV.Left, 0 + Me.DGV.Top)
                        Else
                            .Size = New System.Drawing.Size(R.Width, R.Height * 6)
                            .Location = New Point(R.X + Me.DGV.Left, R.Y + R.Height - 1 + Me.DGV.Top)
                        End If
                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        ' With no rows the pop-up closes with a warning, and with exactly one row
                        ' that row is picked at once.
                        Select Case .DGV.RowCount
                            Case 0
                                .Close()
                                Loading_Message(MSG_TYPE.Warning_, MSG_KEY.Record_not_Complete_Format)
                            Case 1
                                DoubleClick_KeyPress(Temp_Dgv)
                        End Select
                    End With
            End Select
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error_, MSG_KEY.Error_Format, ex.Message)
        End Try
    End Sub

    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub

    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub

    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ' After any pop-up closes, focus returns to the main grid.
        Select Case CTRL
        End Select
        DGV.Focus()
        DGV.Select()
    End Sub

    Sub DoubleClick_KeyPress(ByVal sender As Object)
        ' The hosted pop-up is looked up among this form's controls by the name SHOW so it can be
        ' closed after the pick.
        Dim Frm = TryCast(Me.Controls("SHOW"), Form)
        Dim Temp_Dgv = TryCast(sender, CustomDataGridView)
        If Temp_Dgv.SelectedRows.Count > 0 Then
            Dim Temp_Cr = Temp_Dgv.SelectedRows(0)
            Dim Cr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_CALCULATION_TYPE
                    ' Setting the cell raises CellValueChanged, which adds the row to Ls and sets
                    ' Edited.
                    Cr.Cells("Calculation Type").Value = Temp_Cr.Cells(0).Value
            End Select
            Frm.Close()
        End If
    End Sub

#End Region
End Class
