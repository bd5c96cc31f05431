' A Windows Forms screen for maintaining payment terms stored in the MySQL table
' dorvolio_mt_pmt_term. A new term is typed into the header fields, inserted directly and then
' appended to the grid. Existing terms are edited in the grid, where GridView_CellValueChanged
' collects changed rows in Ls, and a save with a blank code writes those rows back through a data
' adapter. The Edited flag records unsaved work and drives the save prompts on New and on close.
' The Type column is filled from a small popup list form, and CTRL records which target that popup
' fills.
Imports System.Windows.Forms
Imports CustomClass.CustomModule
Imports System.Security.Permissions
Imports MySql.Data
Imports MySql.Data.MySqlClient

Public Class MT_PMT_TERM

    ''' <summary>
    ''' True while there is unsaved work. After a save it becomes true again only if rows remain in
    ''' Ls, so a blocked or partial save still prompts on close.
    ''' </summary>
    Private Edited As Boolean
    ''' <summary>
    ''' Identifies which target the popup list fills. It is set before the popup opens and read when
    ''' a choice is made or the popup closes.
    ''' </summary>
    Public Enum CTRL_KEYPRESS
        T_TYPE
    End Enum
    Private CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' The button the custom grid shows inside cells, wired here so ButtonInGrid_Click handles it.
    ''' Its Tag carries the column name, which selects the popup to build.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Adapters created in the constructor. Da(0) writes Ds.Tables(0) back to dorvolio_mt_pmt_term
    ''' when grid edits are saved.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' Grid rows changed since the last load or grid save, waiting to be written back.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)
    Dim P_DEC_PER_FUN = 5
    ''' <summary>
    ''' Ls and BTN_GRID are set up and the columns defined before Loading runs, because the loaded
    ''' rows and the change tracking both rely on them.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        Try
            Ls = New List(Of DataGridViewRow)
            BTN_GRID = DGV.att_Button
            Dim R = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "")
            If R.Tables(0).Rows.Count > 0 Then
                P_DEC_PER_FUN = R.Tables(0)(0)("int_per")
            End If
            ' Columns are addressed by position throughout: 0 code, 1 description, 2 type, 3 net
            ' due days, 4 discount %, 5 discount days, 6 minimum days to pay, 7 inactive.
            Call GridHeader(DGV, {"Payment Term Code", "Description", "Type", "Net Due Days", "Discount %", "Discount Days", "Min Days to Pay", "Inactive"}, {13, 25, 10, 10, 10, 10, 10, 6}, {"Inactive"}, {ColumnType.CHK})
            ' Code and Type cannot be typed in the grid. Type changes only through the popup
            ' button, and the code is the key that matches a grid row to its database row.
            Call GridCellReadOnly(True, DGV, {"Payment Term Code", "Type"})
            ' Puts the popup button in column 2, Type.
            DGV.ShowButtonIndex = {2}
            ' Format strings pair by position with the index arrays below them, so columns 3, 5
            ' and 6 show as N0 and column 4 uses the configured decimals.
            DGV.IsNumberIntegerFormatIndex = {"N0", "N0", "N0"}
            DGV.IsNumberIntegerIndex = {3, 5, 6}
            DGV.IsNumberDoubleFormatIndex = {"N" & P_DEC_PER_FUN}
            DGV.IsNumberDoubleIndex = {4}
            ' The adapter selects by var_id. Ds.Tables(0) later serves only as a buffer for grid
            ' saves, not as the grid's data source.
            Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_mt_pmt_term"}, "MT_PMT_TERM", {"var_id = @var_id"}, Ds)
            Call Loading()
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Critical, MSG_KEY.Exception, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the grid through the dialog stored procedure, filtered by the code text box, and
    ''' discards all pending grid changes.
    ''' </summary>
    Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")
        Pagination_GridView(DGV, T_Page, L_Page, 2)
        Ls.Clear()
        Edited = False

    End Sub

    ''' <summary>
    ''' Returns True when a header entry must not be saved. It checks only when a code is entered;
    ''' grid edits with a blank code skip all of these checks. A duplicate code or blank description
    ''' blocks the save, a duplicate description only asks for confirmation, and an invalid type
    ''' blocks the save.
    ''' </summary>
    Public Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            If Exist("dorvolio_mt_pmt_term", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"payment term code", T_ID.Text.Trim}) Then
                T_ID.Focus()
                Return True
            End If
            If T_NAME.Text.Trim = "" Then
                Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.Invalid, {})
                T_NAME.Focus()
                Return True
            Else
                ' The extra condition var_id <> code leaves the term's own row out of the
                ' description check.
                If Exist("dorvolio_mt_pmt_term", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"payment term description", T_NAME.Text.Trim}, False) = True Then
                    If MsgBox("The payment term description: '" & T_NAME.Text.Trim & "' is already existed." & vbNewLine & "Do you want to continue to save this description?", vbYesNo + vbQuestion + vbDefaultButton2, AppMsg) = vbNo Then
                        T_NAME.Focus()
                        Return True
                    End If
                End If
            End If
            If InvalidComboBox(C_TYPE, {"Type"}) Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds the popup as a child control of this form, with a fixed three-item list. It is four
    ''' cell-heights tall. If the cell lies in the lower half of the grid, the popup is placed at
    ''' the grid's top; otherwise it sits just below the cell.
    ''' </summary>
    Sub ButtonInGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GRID.Click
        Try
            With DGV.Rows(DGV.CurrentCell.RowIndex)
                Select Case BTN_GRID.Tag
                    Case "Type"
                        Dim F As New CustomClass.SHOW With {.TopLevel = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
                        Dim DT As New DataTable
                        Dim SHOW_DGV = TryCast(F.Controls("dgv"), CustomClass.CustomDataGridView)
                        AddHandler F.FormClosing, AddressOf Temp_Form_Closing
                        AddHandler SHOW_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler SHOW_DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                        DT.Columns.Add("Type", GetType(System.String))
                        DT.Rows.Add("Standard")
                        DT.Rows.Add("Date Driven")
                        DT.Rows.Add("Leasing")
                        F.Pro_DT = DT
                        F.Pro_ProcedureName = NullOK(.Cells("Type").Value)
                        CTRL = CTRL_KEYPRESS.T_TYPE
                        With F
                            Controls.Add(F)
                            Dim R = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                            ' Example: with a grid 400 high, a cell at Y 250 is past 200, so the
                            ' popup goes to the top of the grid; a cell at Y 80 gets the popup
                            ' just under that cell.
                            If R.Y > DGV.Height / 2 Then
                                .Size = New Size(R.Width, R.Height * 4)
                                .Location = New Point(R.X + DGV.Left, 0 + DGV.Top)
                            Else
                                .Size = New Size(R.Width, R.Height * 4)
                                .Location = New Point(R.X + DGV.Left, R.Y + R.Height - 1 + DGV.Top)
                            End If
                            .BringToFront()
                            .Show()
                            .DGV.Focus()
                            ' An empty list closes the popup with a warning. A single entry is
                            ' chosen at once without waiting for the user.
                            Select Case .DGV.RowCount
                                Case 0
                                    .Close()
                                    Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.No_Record, {})
                                Case 1
                                    DoubleClick_KeyPress(SHOW_DGV)
                            End Select
                        End With
                End Select

            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Exception, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Header clicks report index -1 and are ignored.
    ''' </summary>
    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Whatever closes the popup, focus goes back to the main grid.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_TYPE
        End Select
        DGV.Focus()
        DGV.Select()
    End Sub
    ''' <summary>
    ''' The local DGV is the popup's grid and shadows the form field; Me.DGV is the main grid. The
    ''' popup is found by the control name "SHOW". The chosen value goes into the current row's Type
    ''' cell, which raises CellValueChanged and marks that row as pending, and then the popup
    ''' closes.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim F As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim DGV = TryCast(sender, CustomClass.CustomDataGridView)
        If DGV.SelectedRows.Count > 0 Then
            With DGV.SelectedRows(0)
                Select Case CTRL
                    Case CTRL_KEYPRESS.T_TYPE
                        With Me.DGV.Rows(Me.DGV.CurrentCell.RowIndex)
                            .Cells("Type").Value = DGV.SelectedRows(0).Cells(0).Value
                            F.Close()
                        End With
                End Select
            End With
        End If
    End Sub
    ''' <summary>
    ''' F5 opens the popup for the current cell as if its button were clicked.
    ''' </summary>
    Sub DGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                BTN_GRID.PerformClick()
        End Select
    End Sub

    ''' <summary>
    ''' One handler for every menu item, branching on which item raised the event.
    ''' </summary>
    Public Sub MS_SAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_SAVE.Click, M_NEW.Click, M_CLOSE.Click, M_DELETE.Click, M_PS.Click, M_DUP.Click, M_EXPORT.Click, M_IMPORT.Click, M_ATTACH.Click
        If sender Is M_NEW Then
            If MyPermission(FrmRep.None, Permission.Edit, UCase(Name)) Then Exit Sub
            DGV.EndEdit()
            ' Yes runs a full save, No discards the header and the pending grid rows, and Cancel
            ' leaves everything as it is.
            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                    Case MsgBoxResult.Yes
                        M_SAVE.PerformClick()
                    Case MsgBoxResult.No
                        Call ClearCtrl({T_ID, T_NAME, T_DAY_DISC1, T_DAY_DUE1, T_DISC1, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY, T_DAY_DUE1, K_INA, C_TYPE}, True)
                        Ls.Clear()
                        Edited = False
                    Case MsgBoxResult.Cancel
                End Select
            Else
                Call ClearCtrl({T_ID, T_NAME, T_DAY_DISC1, T_DAY_DUE1, T_DISC1, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY, T_DAY_DUE1, K_INA, C_TYPE}, True)
                Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                ' A non-blank code means inserting a new term. A blank code means writing back the
                ' pending grid edits instead.
                If T_ID.Text.Trim <> "" Then
                    If MyPermission(FrmRep.None, Permission.Edit, UCase(Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.None, Permission.Save, UCase(Name)) Then Exit Sub
                End If
                If Permission_Save() Then Exit Sub
                If T_ID.Text.Trim <> "" Then
                    If Exist("dorvolio_mt_pmt_term", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"payment term", T_ID.Text.Trim}) Then
                        T_ID.Focus()
                        Exit Sub
                    End If
                    ' Type index 0 (Standard) takes the first field set with minimum days 0. Index
                    ' 1 (Date Driven) takes the second set plus minimum days. Any other index
                    ' stores Leasing with all amounts 0. For example, Standard with due 30,
                    ' discount 2 and discount days 10 inserts those values and 0 for minimum days.
                    Select Case C_TYPE.SelectedIndex
                        Case 0
                            InsertTable("dorvolio_mt_pmt_term", {"var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_type", "Standard", "dou_disc", ToDouble(T_DISC1.Text.Trim, P_DEC_PER_FUN), "int_daydue", ToDouble(T_DAY_DUE1.Text.Trim, 0), "int_daydisc", ToDouble(T_DAY_DISC1.Text.Trim, 0), "int_dayminpay", 0, "tin_inactive", If(K_INA.Checked, 1, 0)})
                        Case 1
                            InsertTable("dorvolio_mt_pmt_term", {"var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_type", "Date Driven", "dou_disc", ToDouble(T_DISC2.Text.Trim, P_DEC_PER_FUN), "int_daydue", ToDouble(T_DAY_DUE2.Text.Trim, 0), "int_daydisc", ToDouble(T_DAY_DISC2.Text.Trim, 0), "int_dayminpay", ToDouble(T_MIN_PAY.Text.Trim, 0), "tin_inactive", If(K_INA.Checked, 1, 0)})
                        Case Else
                            InsertTable("dorvolio_mt_pmt_term", {"var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_type", "Leasing", "dou_disc", 0, "int_daydue", 0, "int_daydisc", 0, "int_dayminpay", 0, "tin_inactive", If(K_INA.Checked, 1, 0)})
                    End Select
                    MyLog(ModuleType.MT_PAYMENT_TERM, ActionType.Save, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Save, {"payment term", T_ID.Text.Trim})
                    Select Case C_TYPE.SelectedIndex
                        Case 0
                            ' The appended row mirrors exactly what was inserted, so the grid
                            ' matches the database without a reload.
                            DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, "Standard", ToDouble(T_DAY_DUE1.Text.Trim, 0), ToDouble(T_DISC1.Text.Trim, P_DEC_PER_FUN), ToDouble(T_DAY_DISC1.Text.Trim, 0), 0, K_INA.Checked)
                        Case 1
                            DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, "Date Driven", ToDouble(T_DAY_DUE2.Text.Trim, 0), ToDouble(T_DISC2.Text.Trim, P_DEC_PER_FUN), ToDouble(T_DAY_DISC2.Text.Trim, 0), ToDouble(T_MIN_PAY.Text.Trim, 0), K_INA.Checked)
                        Case Else
                            DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, "Leasing", 0, 0, 0, 0, K_INA.Checked)
                    End Select
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' A blank description on any grid row stops the save and focuses that
                        ' cell.
                        Dim EmptyCell = (From P In DGV.Rows.Cast(Of DataGridViewRow)() Where Not P.IsNewRow And NullOK(P.Cells(1).Value).Trim = "" Select P.Cells(1)).FirstOrDefault
                        If Not IsNothing(EmptyCell) Then
                            Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.Invalid, {})
                            DGV.CurrentCell = EmptyCell
                            DGV.Focus()
                            Exit Sub
                        Else
                            ' Descriptions are compared lower-cased, so "Net 30" and "net 30"
                            ' count as duplicates. Blank descriptions are caught before this by
                            ' EmptyCell.
                            Dim DupGroup = (From P In DGV.Rows.Cast(Of DataGridViewRow)().AsEnumerable
                                      Where Not P.IsNewRow
                                      Group P By Name = New With {Key .ItemId = LCase(P.Cells(1).Value)} Into NameGroup = Group
                                      Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault
                            If Not IsNothing(DupGroup) Then
                                If MsgBox("The payment term description: '" & DupGroup.Name.ItemId & "' is already existed." & vbNewLine & "Do you want to continue to save this description?", vbYesNo + vbQuestion + vbDefaultButton2, AppMsg) = vbNo Then
                                    DGV.Focus()
                                    ' Moves to the last grid row that carries the duplicated
                                    ' description.
                                    DGV.CurrentCell = (From P In DGV.Rows.Cast(Of DataGridViewRow)()
                                                       Where LCase(P.Cells(1).Value) = DupGroup.Name.ItemId
                                                       Select P.Cells(1)).LastOrDefault
                                    Exit Sub
                                End If
                            End If
                        End If

                        ' The buffer is refilled with only the pending rows. AcceptChanges and
                        ' then SetModified turn them from Added into Modified, so Update issues
                        ' UPDATE statements by var_id rather than INSERTs. Without SetModified the
                        ' rows would be Unchanged and nothing would be written. Values are added
                        ' by position, so the grid column order must match the table's column
                        ' order.
                        Ds.Tables(0).Rows.Clear()
                        For Each R As DataGridViewRow In Ls
                            Ds.Tables(0).Rows.Add(R.Cells(0).Value, R.Cells(1).Value, R.Cells(2).Value, ToDouble(R.Cells(3).Value, 0), ToDouble(R.Cells(4).Value, P_DEC_PER_FUN), ToDouble(R.Cells(5).Value, 0), ToDouble(R.Cells(6).Value, 0), R.Cells(7).Value)
                        Next
                        Ds.Tables(0).AcceptChanges()
                        For Each R As DataRow In Ds.Tables(0).Rows.Cast(Of DataRow).ToList()
                            R.SetModified()
                        Next
                        ' The command builder must exist before Update so the adapter can generate
                        ' the UPDATE command from its select on dorvolio_mt_pmt_term.
                        Dim cb As MySqlCommandBuilder = New MySqlCommandBuilder(Da(0))
                        Da(0).Update(Ds.Tables(0))
                        ' The codes of all written rows are joined for the log and the message,
                        ' for example "N30, N60".
                        Dim IDS = (From r As DataGridViewRow In Ls Select r.Cells(0).Value).ToArray
                        MyLog(ModuleType.MT_PAYMENT_TERM, ActionType.Edit, String.Join(", ", IDS))
                        Loading_Message(MSG_TYPE.Information, MSG_KEY.Edit, {"payment term", String.Join(", ", IDS)})
                    End If
                End If
                ' After a grid save every pending row has been written. After an insert, only the
                ' newly appended last row is dropped from Ls, so earlier grid edits stay pending.
                If T_ID.Text.Trim = "" Then Ls.Clear() Else Ls.Remove(DGV.Rows(DGV.RowCount - 1))
                Call ClearCtrl({T_ID, T_NAME, T_DAY_DISC1, T_DAY_DUE1, T_DISC1, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY, T_DAY_DUE1, K_INA, C_TYPE}, True)
                ' Remains true when an insert left earlier grid edits unsaved, so closing will
                ' still prompt.
                Edited = Ls.Count > 0
                ' When shown modally, the form closes with Yes to report that a save happened.
                If Modal Then
                    DialogResult = Windows.Forms.DialogResult.Yes
                End If
            Catch ex As Exception
                Loading_Message(MSG_TYPE.Critical, MSG_KEY.Exception, {ex.Message})
            End Try
        ElseIf sender Is M_DUP Then
            ' Loads the current row into the header fields as the starting point for a new term.
            ' Setting C_TYPE enables the matching field set. Leasing leaves the numeric fields
            ' cleared. The code is selected so the user types a new one, and Edited is set by hand
            ' because the focus-based handlers ignore these assignments.
            If MyPermission(FrmRep.None, Permission.Edit, UCase(Name)) Then Exit Sub
            If Not IsNothing(DGV.CurrentCell) Then
                Call ClearCtrl({T_DAY_DISC1, T_DAY_DUE1, T_DISC1, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY, T_DAY_DUE1}, True)
                Dim R As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(R.Cells(0).Value)
                T_NAME.Text = NullOK(R.Cells(1).Value)
                C_TYPE.SelectedItem = R.Cells(2).Value
                Select Case NullOK(R.Cells(2).Value)
                    Case "Standard"
                        T_DAY_DUE1.Text = ToDouble(R.Cells(3).Value, 0)
                        T_DISC1.Text = ToDouble(R.Cells(4).Value, P_DEC_PER_FUN)
                        T_DAY_DISC1.Text = ToDouble(R.Cells(5).Value, 0)
                    Case "Date Driven"
                        T_DAY_DUE2.Text = ToDouble(R.Cells(3).Value, 0)
                        T_DISC2.Text = ToDouble(R.Cells(4).Value, P_DEC_PER_FUN)
                        T_DAY_DISC2.Text = ToDouble(R.Cells(5).Value, 0)
                        T_MIN_PAY.Text = ToDouble(R.Cells(6).Value, 0)
                    Case Else
                End Select
                K_INA.Checked = ToBoolean(R.Cells(7).Value)
                T_ID.Focus()
                T_ID.SelectAll()
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            ' Opens the upload dialog for this screen and the row's code, then refreshes the
            ' attachment state for the path MT_PMT_TERM\code.
            If Not IsNothing(DGV.CurrentCell) Then
                Dim R = DGV.Rows(DGV.CurrentCell.RowIndex)
                If IsNothing(R) = False Then
                    Dim F As New MT_UPLOAD
                    With F
                        .Param.Add("MT_PMT_TERM")
                        .Param.Add(R.Cells(0).Value)
                        .ShowDialog()
                        MyAttachFile("MT_PMT_TERM\" & NullOK(R.Cells(0).Value), , M_ATTACH)
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            ' The in-use check and the database delete take the code of the first selected row.
            If MyPermission(FrmRep.None, Permission.Delete, UCase(Name)) Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                Dim ID As String = (From P As DataGridViewRow In DGV.SelectedRows Select NullOK(P.Cells(0).Value)).FirstOrDefault
                If SysInUsed("MT_PMT_TERM", ID) = True Then Exit Sub
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.Confirm_Delete, {"payment term", ID}) Then
                    DeleteTable("dorvolio_mt_pmt_term", {"var_id", "=", ID})
                    MyLog(ModuleType.MT_PAYMENT_TERM, ActionType.Delete, ID)
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Delete, {"payment term", ID})
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList().ForEach(Sub(R) DGV.Rows.Remove(R))
                    Call ClearCtrl({T_ID, T_NAME, T_DAY_DISC1, T_DAY_DUE1, T_DISC1, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY, T_DAY_DUE1, K_INA}, True)
                    Ls.Clear()
                    Edited = False
                End If
            End If
        ElseIf sender Is M_PS Then
            ' Opens the schedule dialog for the current code. This item is enabled only on Leasing
            ' rows, by DGV_CellEnter.
            If Not IsNothing(DGV.CurrentCell) Then
                Dim R = DGV.Rows(DGV.CurrentCell.RowIndex)
                Dim F As New MT_PMT_TERM_SD
                F.Param.Add(NullOK(R.Cells(0).Value))
                F.ShowDialog()
            End If
        ElseIf sender Is M_IMPORT Then
            ' The grid is reloaded only when the import dialog returns OK.
            If MyPermission(FrmRep.None, Permission.Import, UCase(Name)) Then Exit Sub
            Dim F As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Import, IE.SYS_IE.FORM_NAME.Payment_Term, "payment term") With {.Text = "Payment Term"}
            If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                Call Loading()
            End If
        ElseIf sender Is M_EXPORT Then
            If MyPermission(FrmRep.None, Permission.Export, UCase(Name)) Then Exit Sub
            Dim F As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Export, IE.SYS_IE.FORM_NAME.Payment_Term, "payment term") With {.Text = "Payment Term"}
            F.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Close()
        End If
    End Sub

    ''' <summary>
    ''' The Delete key runs the same path as the Delete menu item, including the permission check
    ''' and confirmation.
    ''' </summary>
    Sub GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.Delete Then
            M_DELETE.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Tracks pending rows by code. A code not yet in Ls adds this row. If Ls already holds a
    ''' different row object with the same code, this row's values are copied into it, so Ls keeps
    ''' one entry per code and a save writes each code once.
    ''' </summary>
    Public Sub GridView_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim R = Ls.Find(Function(P) P.Cells(0).Value = DGV(0, e.RowIndex).Value)
            If IsNothing(R) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            ElseIf R IsNot DGV.Rows(e.RowIndex) Then
                Dim DR = DGV.Rows(e.RowIndex)
                With R
                    .Cells(1).Value = DR.Cells(1).Value
                    .Cells(2).Value = DR.Cells(2).Value
                    .Cells(3).Value = ToDouble(DR.Cells(3).Value, 0)
                    .Cells(4).Value = ToDouble(DR.Cells(4).Value, P_DEC_PER_FUN)
                    .Cells(5).Value = ToDouble(DR.Cells(5).Value, 0)
                    .Cells(6).Value = ToDouble(DR.Cells(6).Value, 0)
                    .Cells(7).Value = DR.Cells(7).Value
                End With
            End If
            Edited = True
        End If
    End Sub

    ''' <summary>
    ''' The filter parameter is refreshed from the code box before paging. First goes to page 1
    ''' unless already there, Previous decrements only above page 1, Next increments from any
    ''' positive page, and Last is the remaining button. For example, Previous on page 3 loads page
    ''' 2.
    ''' </summary>
    Public Sub GridView_Pagination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_F.Click, B_P.Click, B_L.Click, B_N.Click
        Param(0) = T_ID.Text.Trim
        If sender Is B_F Then
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1
                Pagination_GridView(DGV, T_Page, L_Page, 3)
            End If
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, CInt(Val(T_Page.Text)))
            End If
        ElseIf sender Is B_N Then
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, CInt(Val(T_Page.Text)))
            End If
        Else
            Pagination_GridView(DGV, T_Page, L_Page, 4, CInt(Val(T_Page.Text)))
        End If
    End Sub

    ''' <summary>
    ''' Only changes made while the control has focus count as edits, so values set by ClearCtrl or
    ''' Duplicate leave Edited untouched.
    ''' </summary>
    Public Sub T_ID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged, T_DAY_DUE1.TextChanged
        If sender.Focused Then Edited = True
    End Sub
    Public Sub K_INACTIVE_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub

    ''' <summary>
    ''' Index 0 enables the first field set, index 1 enables the second set with minimum days, and
    ''' any other index, including Leasing or no selection, disables all of them.
    ''' </summary>
    Sub ComboBox_SeletionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_TYPE.SelectedIndexChanged
        Select Case C_TYPE.SelectedIndex
            Case 0
                EnableCtrl(True, {T_DAY_DISC1, T_DAY_DUE1, T_DISC1})
                EnableCtrl(False, {T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY})
            Case 1
                EnableCtrl(False, {T_DAY_DISC1, T_DAY_DUE1, T_DISC1})
                EnableCtrl(True, {T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY})
            Case Else
                EnableCtrl(False, {T_DAY_DISC1, T_DAY_DUE1, T_DISC1, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY})
        End Select
    End Sub

    ''' <summary>
    ''' Yes runs the save and still cancels the close if Edited stays true, which happens when
    ''' validation blocked the save or grid rows remain pending. Cancel keeps the form open, and No
    ''' closes it without saving.
    ''' </summary>
    Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DGV.EndEdit()
        If Edited Then
            Dim YORNC = MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
            Select Case YORNC
                Case MsgBoxResult.Yes
                    M_SAVE.PerformClick()
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Every detail field starts disabled until a type is chosen.
    ''' </summary>
    Public Sub MT_PMT_TERM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call MyIcon(Me)
        Call MyOverFlowMenuStrip(MAIN)
        Top = 0
        EnableCtrl(False, {T_DAY_DISC1, T_DAY_DUE1, T_DISC1, T_DAY_DISC2, T_DAY_DUE2, T_DISC2, T_MIN_PAY})
    End Sub
    ''' <summary>
    ''' Sets which numeric columns the entered row may edit. Leasing locks columns 3 to 6 and
    ''' enables the schedule item. Standard unlocks 3 to 5 and locks minimum days in column 6. Any
    ''' other type unlocks 3 to 6. The attachment state is then refreshed for that row's code.
    ''' </summary>
    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            With DGV.Rows(e.RowIndex)
                Select Case NullOK(.Cells(2).Value)
                    Case "Leasing"
                        M_PS.Enabled = True
                        DGV.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Index > 2 And c.Index < 7).ToList().ForEach(Sub(c) c.ReadOnly = True)
                    Case Else
                        M_PS.Enabled = False
                        Select Case NullOK(.Cells(2).Value)
                            Case "Standard"
                                DGV.Columns(6).ReadOnly = True
                                DGV.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Index > 2 And c.Index < 6).ToList().ForEach(Sub(c) c.ReadOnly = False)
                            Case Else
                                DGV.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Index > 2 And c.Index < 7).ToList().ForEach(Sub(c) c.ReadOnly = False)
                        End Select
                End Select
                Call MyAttachFile("MT_PMT_TERM\" & NullOK(.Cells(0).Value), , M_ATTACH)
            End With
        End If
    End Sub

End Class
