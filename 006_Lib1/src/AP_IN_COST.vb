' Lets the user spread additional costs over the lines of one purchase entry, identified by
' Param(0), and save the result. Load_Data fills the grid from a stored procedure and relabels the
' five cost totals. The grid's last six columns are one cost column followed by five
' additional-cost columns, and every total and allocation finds them by counting back from
' ColumnCount. B_ADD writes one cost type into its column, B_CLEAR zeroes all five, and
' Calculate_Master refreshes the totals after each change. M_SAVE replaces the stored allocation
' rows for the entry and updates the entry's totals, so Param must hold at least four items before
' the form loads.
Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Public Class AP_IN_COST
    ''' <summary>
    ''' Records which lookup box opened the inline search list, so the pick and closing handlers
    ''' know which boxes to fill and where focus returns.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    Enum CTRL_KEYPRESS
        T_VEN
        T_AC
    End Enum
    Public Sub New()
        InitializeComponent()
        ' Param starts empty, and the caller fills it before the form loads, since loading,
        ' totalling and saving index it up to Param(3).
        Param = New List(Of Object)
        ' Reads var_id from dorvolio_mt_cur where tin_default = 1. When a row exists, the first
        ' row's value goes into the T_2 part of every total box; with no such row those parts keep
        ' their designer text.
        With GetTable("dorvolio_mt_cur", "COALESCE(var_id, '')", Nothing, {"tin_default", "=", 1}, Nothing, Nothing)
            If .Rows.Count > 0 Then
                T_TAC_FUN.T_2.Text = .AsEnumerable()(0).Item(0)
                T_AC1.T_2.Text = .AsEnumerable()(0).Item(0)
                T_AC2.T_2.Text = .AsEnumerable()(0).Item(0)
                T_AC3.T_2.Text = .AsEnumerable()(0).Item(0)
                T_AC4.T_2.Text = .AsEnumerable()(0).Item(0)
                T_AC5.T_2.Text = .AsEnumerable()(0).Item(0)
                T_TAC.T_2.Text = .AsEnumerable()(0).Item(0)
                T_UC.T_2.Text = .AsEnumerable()(0).Item(0)
                T_TC.T_2.Text = .AsEnumerable()(0).Item(0)
            End If
        End With
        ' The adapter for dorvolio_ap_in_ac fills Ds.Tables(0). Save appends new rows to that table.
        Da = CustomModule.MySqlDataAdapter({"dorvolio_ap_in_ac"}, "AP_IN_AC_COST", {"var_id = @var_id"}, Ds)
    End Sub
    Public Sub Calculate_Master()
        With Me
            Dim AC1, AC2, AC3, AC4, AC5, UC As Double
            Dim IndexCol As Integer
            IndexCol = .DGV.ColumnCount
            .DGV.Rows.Cast(Of DataGridViewRow)().ToList.ForEach(Sub(r)
                                                                    UC = ToDouble(UC + r.Cells(IndexCol - 6).Value, .Param(2))
                                                                    AC1 = ToDouble(AC1 + r.Cells(IndexCol - 5).Value, .Param(2))
                                                                    AC2 = ToDouble(AC2 + r.Cells(IndexCol - 4).Value, .Param(2))
                                                                    AC3 = ToDouble(AC3 + r.Cells(IndexCol - 3).Value, .Param(2))
                                                                    AC4 = ToDouble(AC4 + r.Cells(IndexCol - 2).Value, .Param(2))
                                                                    AC5 = ToDouble(AC5 + r.Cells(IndexCol - 1).Value, .Param(2))
                                                                End Sub)
            ' The overall additional cost is the sum of the five columns, and T_TC adds the UC
            ' column on top of it.
            Dim TAC As Double = ToDouble(AC1 + AC2 + AC3 + AC4 + AC5, .Param(2))
            .T_AC1.T_1.Text = ToDoubleFormat(AC1, .Param(2))
            .T_AC2.T_1.Text = ToDoubleFormat(AC2, .Param(2))
            .T_AC3.T_1.Text = ToDoubleFormat(AC3, .Param(2))
            .T_AC4.T_1.Text = ToDoubleFormat(AC4, .Param(2))
            .T_AC5.T_1.Text = ToDoubleFormat(AC5, .Param(2))
            .T_TAC.T_1.Text = ToDoubleFormat(TAC, .Param(2))
            ' Param(3) multiplies the total here, while M_SAVE divides each row's amounts by
            ' Param(3) for the first five stored amount columns.
            .T_TAC_FUN.T_1.Text = ToDoubleFormat((TAC * .Param(3)), .Param(2))
            .T_UC.T_1.Text = ToDoubleFormat(UC, .Param(2))
            .T_TC.T_1.Text = ToDoubleFormat(UC + TAC, .Param(2))
        End With
    End Sub
    ''' <summary>
    ''' Loads the entry's lines by calling DORVOLIO_PRO_LOAD_AP_IN_AC with Param(0). Result table 0
    ''' becomes the grid source, and table 1 holds caption pairs for the five cost types. Reloading
    ''' replaces any allocations not yet saved.
    ''' </summary>
    Public Sub Load_Data()
        With Me
            With GetProcedure("DORVOLIO_PRO_LOAD_AP_IN_AC", {"P1", Param(0)})
                DGV.DataSource = .Tables(0)
                Dim SFormat As New List(Of String)
                Dim SNum As New List(Of Integer)
                ' Every Double or Decimal column gets an N format with Param(2) decimals, and the
                ' index and format lists stay in step position for position.
                DGV.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c)
                                                                           Select Case c.ValueType
                                                                               Case GetType(Double), GetType(Decimal)
                                                                                   SNum.Add(c.Index)
                                                                                   SFormat.Add("N" & Param(2))
                                                                           End Select
                                                                       End Sub)
                DGV.Columns(0).Visible = False
                DGV.Columns(1).Visible = False
                ' The additional-cost columns are not in this list, so they stay open to hand
                ' edits, which reach DGV_CellEndEdit.
                GridCellReadOnly(True, DGV, "Item ID", "Item Name", "Location ID", "Class ID", "Quantity", "Purchase Cost")
                DGV.IsNumberDoubleIndex = SNum.ToArray
                DGV.IsNumberDoubleFormatIndex = SFormat.ToArray
                DGV.AutoResizeColumns()

                'Column Name
                .Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                    ' Each row pairs a type code with its caption. Codes
                                                                    ' other than AC1 to AC5 are ignored, and labels with
                                                                    ' no row keep their current text.
                                                                    Select Case r.Item(0)
                                                                        Case "AC1" : L_AC1.Text = "Total " & r.Item(1)
                                                                        Case "AC2" : L_AC2.Text = "Total " & r.Item(1)
                                                                        Case "AC3" : L_AC3.Text = "Total " & r.Item(1)
                                                                        Case "AC4" : L_AC4.Text = "Total " & r.Item(1)
                                                                        Case "AC5" : L_AC5.Text = "Total " & r.Item(1)
                                                                    End Select
                                                                End Sub)
                Calculate_Master()
            End With
        End With
    End Sub

    Public Sub DGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        ' Recalculates after any edit on a data cell; header events carry index -1 and are
        ' skipped.
        If Not (e.ColumnIndex = -1) And Not (e.RowIndex = -1) Then
            Calculate_Master()
        End If
    End Sub
    ''' <summary>
    ''' One handler serves four buttons, told apart by sender: B_ADD allocates one cost type,
    ''' B_CLEAR resets, M_SAVE writes to the database, and M_CLOSE falls to the final branch, which
    ''' cancels.
    ''' </summary>
    Public Sub M_SAVE_Click(sender As System.Object, e As System.EventArgs) Handles M_CLOSE.Click, M_SAVE.Click, B_ADD.Click, B_CLEAR.Click
        If sender Is B_ADD Then
            With Me
                ' Commits any cell still being edited so that the sums below see its value.
                .DGV.EndEdit()
                ' The cost type must exist as a var_id in dorvolio_sys_add_cost, a calculation
                ' type must be chosen and the amount must be positive. Each failed check stops the
                ' add.
                If InvalidTextBoxDatabase(.T_AC_TYPE, {"Additional Cost Type"}, "dorvolio_sys_add_cost", "var_id", {"var_id", "=", .T_AC_TYPE.Text.Trim}) Then Exit Sub
                If InvalidComboBox(.C_TYPE, {"Calculate Costing"}) Then Exit Sub
                If ToDouble(.T_AC.Text.Trim, .Param(2)) <= 0 Then
                    Loading_Message(MSG_TYPE.Empty_Message, MSG_KEY.Empty_Add_Cost)
                    .T_AC.Focus()
                    Exit Sub
                End If
                Dim IndexColumnAdd As Integer
                Dim P1_Amount_Qty, P2_Amount_Price As Double
                ' Quantity and purchase cost are totalled over every row, with Param(1) and
                ' Param(2) as digit counts. These totals are the denominators for the share
                ' methods below.
                .DGV.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r)
                                                                      P1_Amount_Qty = ToDouble(P1_Amount_Qty + r.Cells("Quantity").Value, .Param(1))
                                                                      P2_Amount_Price = ToDouble(P2_Amount_Price + r.Cells("Purchase Cost").Value, .Param(2))
                                                                  End Sub)
                ' The type code picks one of the five last columns, in the same order
                ' Calculate_Master sums them.
                Select Case .T_AC_TYPE.Text.Trim
                    Case "AC1" : IndexColumnAdd = .DGV.ColumnCount - 5
                    Case "AC2" : IndexColumnAdd = .DGV.ColumnCount - 4
                    Case "AC3" : IndexColumnAdd = .DGV.ColumnCount - 3
                    Case "AC4" : IndexColumnAdd = .DGV.ColumnCount - 2
                    Case "AC5" : IndexColumnAdd = .DGV.ColumnCount - 1
                End Select

                ' Percentage means the entered number is a percent of purchase value, and SUMPER
                ' is that percent of the whole cost total. Every listed row but the last gets its
                ' own cost times the percent, and the last row takes what is left, so the column
                ' adds up to SUMPER. Example: 10% over costs 100, 200 and 300 gives SUMPER 60,
                ' rows of 10 and 20, and 30 for the last row.
                If .C_TYPE.Text.Trim = "Percentage" Then
                    Dim PER, SUMPER, SUMOUTIL As Double
                    PER = ToDouble(.T_AC.Text.Trim, P_DEC_PER_SYS) / 100
                    SUMPER = ToDouble(P2_Amount_Price * PER, .Param(2))
                    ' Rows with no positive purchase cost are left out and keep whatever the
                    ' target column already held. Rows in the list are overwritten, not added to.
                    With .DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) ToDouble(R.Cells("Purchase Cost").Value, .Param(2)) > 0).ToList
                        Dim Ind As Integer
                        .ForEach(Sub(r)
                                     Ind += 1
                                     ' Ind counts rows visited, so this test is true only for the
                                     ' final row of the filtered list.
                                     If Ind = .Count Then
                                         r.Cells(IndexColumnAdd).Value = SUMPER
                                     Else
                                         SUMOUTIL = ToDouble(r.Cells("Purchase Cost").Value * PER, Param(2))
                                         SUMPER = ToDouble(SUMPER - SUMOUTIL, Param(2))
                                         r.Cells(IndexColumnAdd).Value = SUMOUTIL
                                     End If
                                 End Sub)
                    End With
                Else
                    With .DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) ToDouble(R.Cells("Purchase Cost").Value, .Param(2)) > 0).ToList
                        Dim Ind As Integer
                        Dim TOTAL As Double = ToDouble(T_AC.Text.Trim, Param(2))
                        Dim SUMTOTAL As Double = TOTAL
                        Dim SUM_TOLLITER As Double
                        Select Case C_TYPE.Text.Trim
                            ' Value gives each row its share of TOTAL by purchase cost, and the
                            ' last row takes the remainder. Example: TOTAL 90 over costs 100, 200
                            ' and 300 gives 15, then 30, then 45.
                            Case "Value"
                                .ForEach(Sub(r)
                                             Ind += 1
                                             If Ind = .Count Then
                                                 r.Cells(IndexColumnAdd).Value = SUMTOTAL
                                             Else
                                                 SUM_TOLLITER = ToDouble(r.Cells("Purchase Cost").Value / P2_Amount_Price * TOTAL, Param(2))
                                                 SUMTOTAL = ToDouble(SUMTOTAL - SUM_TOLLITER, Param(2))
                                                 r.Cells(IndexColumnAdd).Value = SUM_TOLLITER
                                             End If
                                         End Sub)
                            ' Quantity uses the same scheme with each row's quantity over the
                            ' quantity total of all rows, and the last row again takes the
                            ' remainder.
                            Case "Quantity"
                                .ForEach(Sub(r)
                                             Ind += 1
                                             If Ind = .Count Then
                                                 r.Cells(IndexColumnAdd).Value = SUMTOTAL
                                             Else
                                                 SUM_TOLLITER = ToDouble(r.Cells("Quantity").Value / P1_Amount_Qty * TOTAL, Param(2))
                                                 SUMTOTAL = ToDouble(SUMTOTAL - SUM_TOLLITER, Param(2))
                                                 r.Cells(IndexColumnAdd).Value = SUM_TOLLITER
                                             End If
                                         End Sub)
                            ' Any other type, such as Custom, writes the full entered amount into
                            ' every listed row rather than splitting it.
                            Case Else
                                .ForEach(Sub(r)
                                             r.Cells(IndexColumnAdd).Value = TOTAL
                                         End Sub)
                        End Select
                    End With
                End If
                .Calculate_Master()
                ' Moves the cursor to the filled column on the first row.
                If .DGV.Rows.Count > 0 Then .DGV.CurrentCell = .DGV.Rows(0).Cells(IndexColumnAdd)
                ' Setting None keeps the dialog open after an add.
                .DialogResult = Windows.Forms.DialogResult.None
            End With
        ElseIf sender Is B_CLEAR Then
            With Me
                ' Zeroes all five additional-cost columns on every row, leaving the UC column
                ' untouched, then clears the type, amount and method inputs.
                Dim index As Integer = .DGV.ColumnCount
                .DGV.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r)
                                                                      r.Cells(index - 5).Value = 0
                                                                      r.Cells(index - 4).Value = 0
                                                                      r.Cells(index - 3).Value = 0
                                                                      r.Cells(index - 2).Value = 0
                                                                      r.Cells(index - 1).Value = 0
                                                                  End Sub)
                ClearCtrl({.T_AC_TYPE, .T_AC_TYPE_NAME, .T_AC, .C_TYPE}, True)
                .Calculate_Master()
            End With
        ElseIf sender Is M_SAVE Then
            With Me
                ' Both commits push pending edits from the grid into the bound table before any
                ' values are read.
                .DGV.EndEdit()
                .DGV.BindingContext(.DGV.DataSource).EndCurrentEdit()
                Dim ColAdd As Integer = .DGV.ColumnCount
                ' Only rows with at least one positive additional cost become stored rows. The
                ' line number is the grid position plus one, so skipped rows leave gaps in the
                ' numbering.
                .DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) ToDouble(R.Cells(ColAdd - 5).Value, .Param(2)) > 0 Or ToDouble(R.Cells(ColAdd - 4).Value, .Param(2)) > 0 Or ToDouble(R.Cells(ColAdd - 3).Value, .Param(2)) > 0 Or ToDouble(R.Cells(ColAdd - 2).Value, .Param(2)) > 0 Or ToDouble(R.Cells(ColAdd - 1).Value, .Param(2)) > 0).ToList.ForEach(Sub(r)
                                                                                                                                                                                                                                                                                           Dim AC1 As Double = ToDouble(r.Cells(ColAdd - 5).Value, .Param(2))
                                                                                                                                                                                                                                                                                           Dim AC2 As Double = ToDouble(r.Cells(ColAdd - 4).Value, .Param(2))
                                                                                                                                                                                                                                                                                           Dim AC3 As Double = ToDouble(r.Cells(ColAdd - 3).Value, .Param(2))
                                                                                                                                                                                                                                                                                           Dim AC4 As Double = ToDouble(r.Cells(ColAdd - 2).Value, .Param(2))
                                                                                                                                                                                                                                                                                           Dim AC5 As Double = ToDouble(r.Cells(ColAdd - 1).Value, .Param(2))
                                                                                                                                                                                                                                                                                           ' Each new row holds the entry number, line number,
                                                                                                                                                                                                                                                                                           ' item, location and class, then the five amounts
                                                                                                                                                                                                                                                                                           ' divided by Param(3), the five grid amounts as
                                                                                                                                                                                                                                                                                           ' entered, and Key Number. Rows.Add is positional,
                                                                                                                                                                                                                                                                                           ' so this order must match the table's columns.
                                                                                                                                                                                                                                                                                           .Ds.Tables(0).Rows.Add(r.Cells("Entry No").Value, r.Index + 1, r.Cells("Item ID").Value, r.Cells("Location ID").Value, r.Cells("Class ID").Value, ToDouble(AC1 / .Param(3), .Param(2)), ToDouble(AC2 / .Param(3), .Param(2)), ToDouble(AC3 / .Param(3), .Param(2)), ToDouble(AC4 / .Param(3), .Param(2)), ToDouble(AC5 / .Param(3), .Param(2)), AC1, AC2, AC3, AC4, AC5, ToDouble(r.Cells("Key Number").Value, 0))

                                                                                                                                                                                                                                                                                       End Sub)
                ' Existing allocation rows for the entry are deleted before the new ones are
                ' inserted, so saving replaces the allocation instead of adding to it. The entry's
                ' header then takes the two totals parsed back from the text boxes.
                DeleteTable("dorvolio_ap_in_ac", {"var_id", "=", .Param(0)})
                UpdateTable("dorvolio_ap_in", {"var_id", "=", .Param(0)}, "dou_ac", ToDouble(.T_TAC.T_1.Text.Trim, .Param(2)), "dou_funac", ToDouble(.T_TAC_FUN.T_1.Text.Trim, .Param(2)))
                ' The command builder supplies the insert command that Update uses for the rows
                ' just added to Ds.Tables(0).
                Dim CmbBuilder As New MySqlCommandBuilder(.Da(0))
                .Da(0).Update(.Ds.Tables(0))
                Loading_Message(MSG_TYPE.Save_Message, MSG_KEY.Add_Cost_Save)
                .DialogResult = Windows.Forms.DialogResult.OK
            End With
        Else
            ' M_CLOSE reaches here.
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub
    Public Sub Load_Form(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            MyIcon(Me)
            Me.Top = 0
            Load_Data()
            ' Tab moves focus on once loading is done, and any failure while loading is shown as a
            ' message instead of stopping the form.
            SendKeys.Send("{TAB}")
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Custom_Error, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Relabels the amount box to match how B_ADD will read it: as a percent, as a per-row amount,
    ''' or as a total to split.
    ''' </summary>
    Public Sub C_RANGE_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles C_TYPE.SelectedIndexChanged
        Select Case C_TYPE.Text.Trim
            Case "Percentage" : L_AC.Text = "% of Purchase Value"
            Case "Custom" : L_AC.Text = "Additional Cost"
            Case Else : L_AC.Text = "Total Additional Cost"
        End Select
    End Sub

    Public Sub txtSearch_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' Enter reloads the grid from Param(0).
        If e.KeyChar = ChrW(Keys.Return) Then
            Load_Data()
        End If
    End Sub
    ''' <summary>
    ''' Opens the modal lookup for vendors or cost types, passing the current text as the first
    ''' parameter. On OK, the first two cells of the selected row fill the code and name boxes, and
    ''' a vendor pick also reloads the grid.
    ''' </summary>
    Public Sub Button_Click(sender As System.Object, e As System.EventArgs) Handles B_VEN.Click, B_AC.Click
        If sender Is B_VEN Then
            Dim _Dialog As New DIALOG
            With _Dialog
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                .Pro_Param.Add(T_VEN.Text.Trim)
                .Pro_Param.Add("TRUE")
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    With .dgv.SelectedRows(0)
                        T_VEN.Text = .Cells(0).Value
                        T_VEN_NAME.Text = .Cells(1).Value
                        Load_Data()
                    End With
                End If
            End With
        ElseIf sender Is B_AC Then
            Dim _Dialog As New DIALOG
            With _Dialog
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SYS_ADD_COST"
                .Pro_Param.Add(T_AC_TYPE.Text.Trim)
                .Pro_Param.Add("TRUE")
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    With .dgv.SelectedRows(0)
                        T_AC_TYPE.Text = .Cells(0).Value
                        T_AC_TYPE_NAME.Text = .Cells(1).Value
                    End With
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Enter in either lookup box opens an inline search list anchored under that box and stretched
    ''' to the grid's right edge, unless the box is read-only, as the vendor box (the invoice's
    ''' vendor) is: picking there would reload the grid and drop the allocations entered.
    ''' </summary>
    Public Sub TextBox_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles T_VEN.KeyPress, T_AC_TYPE.KeyPress
        Try
            ' Read-only boxes get no list.
            If e.KeyChar = ChrW(Keys.Return) And Not CType(sender, TextBox).ReadOnly Then
                Dim Temp_Form_SHOW As New SHOW

                '------------------------------------TEMPLATE OF SHOW_FORM-------------------------------------------------------------------
                With Temp_Form_SHOW
                    ' TopLevel must be off before the form can be added to this form's Controls as
                    ' an embedded list.
                    .TopLevel = False
                    .Pro_TextBox = CType(sender, TextBox)
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
                    ' Placed one pixel under the box, overlapping its border, and as wide as the
                    ' span from the box to the grid's right edge.
                    .Location = New System.Drawing.Point(sender.Left, sender.Bottom - 1)
                    .Width = DGV.Right - sender.Left
                    Dim _T As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing ' Register the handler for FormClosing
                    AddHandler _T.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick ' Register the handler for CellDoubleClick
                    AddHandler _T.KeyDown, AddressOf Temp_GridView_KeyDown ' Register the handler for KeyDown
                    '------------------------------------------------------------------------------------------------

                    '----------------------------------------TEMPLATE PROCEDURE SEARCH AT TEXTBOX----------------------------------------
                    If sender Is T_VEN Then
                        ' CTRL is set here and read later by the pick and closing handlers.
                        CTRL = CTRL_KEYPRESS.T_VEN
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                        .Pro_Param.Add(T_VEN.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_AC_TYPE Then
                        CTRL = CTRL_KEYPRESS.T_AC
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SYS_ADD_COST"
                        .Pro_Param.Add(T_AC_TYPE.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If
                    '-------------------------------------------------------------------------------------------------------------------

                    '-------------------------------------------TEMPLATE AUTO SHOW GRID VIEW AND THEN CLOSE---------------------------------
                    Me.Controls.Add(Temp_Form_SHOW)
                    Temp_Form_SHOW.BringToFront()
                    Temp_Form_SHOW.Show()
                    Temp_Form_SHOW.DGV.Focus()
                    ' RowCount is read right after Show. No rows closes the list with a message,
                    ' and exactly one row is picked at once, as if double-clicked.
                    Select Case Temp_Form_SHOW.DGV.RowCount
                        Case 0 : Temp_Form_SHOW.Close() : Loading_Message(MSG_TYPE.Empty_Message, MSG_KEY.No_Data)
                        Case 1 : DoubleClick_KeyPress(_T)
                    End Select
                    '----------------------------------------------------------------------------------------------------------------------
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Custom_Error, ex.Message)
        End Try
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Ignores clicks on headers.
        If Not (e.RowIndex = -1) And Not (e.ColumnIndex = -1) Then
            Call DoubleClick_KeyPress(sender)
        End If
    End Sub
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter : Call DoubleClick_KeyPress(sender)
        End Select
    End Sub
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        ' Returns focus to whichever box opened the list.
        Select Case CTRL
            Case CTRL_KEYPRESS.T_VEN : T_VEN.Focus()
            Case CTRL_KEYPRESS.T_AC : T_AC_TYPE.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Finds the embedded list by its control name SHOW, copies code and name from the selected
    ''' grid row into the boxes recorded in CTRL, and closes the list. A vendor pick reloads the
    ''' grid first, and with no selected row nothing happens.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim TempSHOW As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If DGV.SelectedRows.Count > 0 Then
            With DGV.SelectedRows(0)
                Select Case CTRL
                    Case CTRL_KEYPRESS.T_VEN
                        T_VEN.Text = .Cells(0).Value
                        T_VEN_NAME.Text = .Cells(1).Value
                        Load_Data()
                        TempSHOW.Close()
                    Case CTRL_KEYPRESS.T_AC
                        T_AC_TYPE.Text = .Cells(0).Value
                        T_AC_TYPE_NAME.Text = .Cells(1).Value
                        TempSHOW.Close()
                End Select
            End With
        End If
    End Sub
    ''' <summary>
    ''' Param(0) is the entry key for load, delete and update. Param(1) and Param(2) are digit
    ''' counts for quantities and amounts, and Param(3) is the factor applied to the totals and the
    ''' stored amounts.
    ''' </summary>
    Public Property Param As List(Of Object)
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
End Class
