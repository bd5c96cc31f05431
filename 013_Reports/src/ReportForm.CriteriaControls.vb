' Builds the report's criteria panel from configuration rows read from the database. Each row's
' type prefix decides which input controls are created and which cells of ControlPanel they fill.
' The saved state in OMyTable(P2) either gets a new entry for that row or pushes earlier values
' back into the new controls. Entries in OMyTable(P2).Data are matched to panel rows by position,
' so entry N belongs to row N. Event handlers are attached only after any saved values are
' restored, so restoring does not raise them.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing
Imports System.Drawing.Printing
Imports CustomClass.CustomModule
Imports CustomClass.MyFileManagment


Partial Public Class RPT_CTRL
    Inherits Form

    ''' <summary>
    ''' P1 selects the configuration rows by var_id, and P2 picks the slot in OMyTable that holds
    ''' this panel's saved values. Each configuration row is read in int_line order and its controls
    ''' are placed in that row of ControlPanel. For a first build the row's entry is then appended;
    ''' otherwise the stored entry at the row's position is restored. Because entries are found by
    ''' row number, rows must arrive starting at row 0 with no gaps. If they do not, entry N no
    ''' longer matches row N.
    ''' </summary>
    Public Sub MyInitializeCriteria(P1 As String, P2 As Integer)
        Try

            Dim CheckList As Windows.Forms.CheckedListBox
            Dim LCOMBO As Windows.Forms.ComboBox
            Dim LBUTTON As MyCustomButton
            Dim LBTN As Windows.Forms.Button
            Dim LDTP_FROM As Windows.Forms.DateTimePicker
            Dim LDTP_TO As Windows.Forms.DateTimePicker
            Dim TAB_CRI As DataTable
            Dim OCHECK_BOX As Windows.Forms.CheckBox
            Dim OLABEL As Windows.Forms.Label
            Dim OROW As DataRow
            Dim OTXTBOX_ITEM_CODE, OTXTBOX_ITEM_NAME As Windows.Forms.TextBox
            Dim IROW_IDX As Integer
            Dim ARR As String()
            Dim B_INCLUDE, B_ALL, B_BTN, B_INC_INT, B_INC_DOU As Boolean

            ' Every existing row starts at a fixed 28 pixel height. Checked-list rows replace
            ' their own height further down, after their items are known.
            For X As Integer = 0 To ControlPanel.RowCount - 1
                Me.ControlPanel.RowStyles(X).SizeType = Windows.Forms.SizeType.Absolute
                Me.ControlPanel.RowStyles(X).Height = 28
            Next
            ' Reads the rows whose var_id equals P1, sorted by int_line. That sort puts the rows
            ' in panel order, which the append-or-restore check in each case relies on.
            TAB_CRI = GetTable("dorvolio_sys_dialog_con",
                                "var_name, var_value, tin_to, tin_all, int_line,tin_btn,tin_int,tin_dou", "int_line",
                                 {"var_id", "=", P1}, Nothing, Nothing)

            For Each OROW In TAB_CRI.Rows
                ' var_name carries the control type and the caption, split at underscores. For
                ' example, "T_Item Code" gives ARR(0) = "T" and ARR(1) = "Item Code", and the
                ' control names become "T_ITEMCODE" and so on. A name with no underscore makes
                ' ARR(1) fail, and the exception goes to the caller.
                ARR = OROW("var_name").ToString.Split("_")
                IROW_IDX = OROW("int_line")
                ' Each flag column is converted to Boolean, so a null value fails here. tin_to
                ' adds the "To" half of a range in columns 4 to 7. tin_all makes code boxes start
                ' as "All". tin_btn shows the lookup button and the name box. tin_int and tin_dou
                ' set a Tag on the code box.
                B_INCLUDE = OROW("tin_to")
                B_ALL = OROW("tin_all")
                B_BTN = OROW("tin_btn")
                B_INC_INT = OROW("tin_int")
                B_INC_DOU = OROW("tin_dou")

                ' The column layout is the same for every type: 0 holds the caption, 1 the main
                ' input, 2 a lookup button, 3 a read-only name. Columns 4 to 7 repeat this for the
                ' "To" side of a range, and date rows put their pickers there.
                Select Case ARR(0)
                    Case "D"

                        OLABEL = New Windows.Forms.Label
                        OLABEL.Name = "L_" & ARR(1).Replace(" ", "")
                        OLABEL.Text = ARR(1)
                        OLABEL.TextAlign = ContentAlignment.MiddleLeft
                        OLABEL.Dock = DockStyle.Fill

                        ' The combo's items come from var_value split at semicolons, so "a;b;c"
                        ' gives three items. The index of the chosen item is what gets saved, not
                        ' its text.
                        LCOMBO = New Windows.Forms.ComboBox
                        LCOMBO.Name = "C_" & ARR(1).Replace(" ", "")
                        LCOMBO.DataSource = NullOK(OROW("var_value")).Split(";")
                        LCOMBO.Dock = DockStyle.Fill
                        LCOMBO.AutoCompleteSource = AutoCompleteSource.ListItems
                        LCOMBO.AutoCompleteMode = AutoCompleteMode.SuggestAppend

                        Me.ControlPanel.Controls.Add(OLABEL, 0, IROW_IDX)
                        Me.ControlPanel.Controls.Add(LCOMBO, 1, IROW_IDX)
                        ' With tin_to set, the row shows both "From" and "To" pickers. Both start
                        ' disabled and are enabled below only when a restored choice reads
                        ' "Range".
                        If B_INCLUDE Then
                            OLABEL = New Windows.Forms.Label
                            OLABEL.Name = "L_" & ARR(1).Replace(" ", "")
                            OLABEL.Text = "From"
                            OLABEL.TextAlign = ContentAlignment.MiddleRight
                            OLABEL.Dock = DockStyle.Fill

                            LDTP_FROM = New Windows.Forms.DateTimePicker
                            LDTP_FROM.Name = "D_" & ARR(1).Replace(" ", "")
                            LDTP_FROM.Dock = DockStyle.Fill
                            LDTP_FROM.Format = DateTimePickerFormat.Custom
                            LDTP_FROM.CustomFormat = "dd-MMM-yyyy"
                            LDTP_FROM.Enabled = False

                            Me.ControlPanel.Controls.Add(OLABEL, 4, IROW_IDX)
                            Me.ControlPanel.Controls.Add(LDTP_FROM, 5, IROW_IDX)

                            OLABEL = New Windows.Forms.Label
                            OLABEL.Name = "L_" & ARR(1).Replace(" ", "")
                            OLABEL.Text = "To"
                            OLABEL.TextAlign = ContentAlignment.MiddleRight
                            OLABEL.Dock = DockStyle.Fill

                            LDTP_TO = New Windows.Forms.DateTimePicker
                            LDTP_TO.Name = "TO_D_" & ARR(1).Replace(" ", "")
                            LDTP_TO.Width = 160
                            LDTP_TO.Format = DateTimePickerFormat.Custom
                            LDTP_TO.CustomFormat = "dd-MMM-yyyy"
                            LDTP_TO.Enabled = False

                            Me.ControlPanel.Controls.Add(OLABEL, 6, IROW_IDX)
                            Me.ControlPanel.Controls.Add(LDTP_TO, 7, IROW_IDX)

                        Else
                            ' Without tin_to, the row is a single "As of" date. The From picker is
                            ' still created, hidden and disabled, because the saved entry and the
                            ' handlers below use both pickers.
                            OLABEL = New Windows.Forms.Label
                            OLABEL.Name = "L_" & ARR(1).Replace(" ", "")
                            OLABEL.Text = "As of"
                            OLABEL.TextAlign = ContentAlignment.MiddleRight
                            OLABEL.Dock = DockStyle.Fill

                            LDTP_FROM = New Windows.Forms.DateTimePicker
                            LDTP_FROM.Name = "D_" & ARR(1).Replace(" ", "")
                            LDTP_FROM.Dock = DockStyle.Fill
                            LDTP_FROM.Format = DateTimePickerFormat.Custom
                            LDTP_FROM.CustomFormat = "dd-MMM-yyyy"
                            LDTP_FROM.Enabled = False
                            LDTP_FROM.Visible = False

                            Me.ControlPanel.Controls.Add(OLABEL, 4, IROW_IDX)
                            Me.ControlPanel.Controls.Add(LDTP_FROM, 5, IROW_IDX)

                            LDTP_TO = New Windows.Forms.DateTimePicker
                            LDTP_TO.Name = "TO_D_" & ARR(1).Replace(" ", "")
                            LDTP_TO.Width = 160
                            LDTP_TO.Format = DateTimePickerFormat.Custom
                            LDTP_TO.CustomFormat = "dd-MMM-yyyy"
                            LDTP_TO.Enabled = False

                            ' The To picker goes into the same column 5 as the hidden From picker,
                            ' so it is the one the user sees and sets.
                            Me.ControlPanel.Controls.Add(LDTP_TO, 5, IROW_IDX)

                        End If

                        ' The first criterion creates the saved table. Its entry keeps the combo
                        ' index in Value and the From and To dates in F2 and F3.
                        If IsNothing(OMyTable(P2)) = True Then
                            OMyTable(P2) = New MyTable
                            OMyTable(P2).Data.Add(New MyField With {.Value = LCOMBO.SelectedIndex, .F2 = LDTP_FROM.Value, .F3 = LDTP_TO.Value})
                        Else
                            ' OLABEL is the last label added to this row, so GetRow returns the
                            ' current row number. For example, with 2 entries (rows 0 and 1), row
                            ' 2 gives 2 > 1 and appends. Row 1 instead restores entry 1 into the
                            ' controls.
                            If Me.ControlPanel.GetRow(OLABEL) > OMyTable(P2).Data.Count - 1 Then
                                OMyTable(P2).Data.Add(New MyField With {.Value = LCOMBO.SelectedIndex, .F2 = LDTP_FROM.Value, .F3 = LDTP_TO.Value})
                            Else
                                Dim OMyField As MyField = OMyTable(P2).Data(Me.ControlPanel.GetRow(OLABEL))
                                LCOMBO.SelectedIndex = OMyField.Value
                                LDTP_FROM.Value = OMyField.F2
                                LDTP_TO.Value = OMyField.F3
                                ' A restored choice other than "Range" leaves both pickers
                                ' disabled, as they were created.
                                If LCOMBO.Text.Trim = "Range" Then
                                    EnableCtrl(True, LDTP_FROM, LDTP_TO)
                                End If
                            End If
                        End If

                        ' These are attached after restoring, so setting SelectedIndex and the
                        ' dates above raises none of them.
                        AddHandler LCOMBO.SelectedIndexChanged, AddressOf MyDatesRangeSelectionChanged
                        AddHandler LDTP_FROM.ValueChanged, AddressOf MyDateTimePickerValueChanged_From
                        AddHandler LDTP_TO.ValueChanged, AddressOf MyDateTimePickerValueChanged_To


                    ' A plain drop-down criterion: a caption and a combo filled from var_value.
                    ' Only the selected index is saved and restored.
                    Case "C"

                        OLABEL = New Windows.Forms.Label
                        OLABEL.Name = "L_" & ARR(1).Replace(" ", "")
                        OLABEL.Text = ARR(1)
                        OLABEL.TextAlign = ContentAlignment.MiddleLeft
                        OLABEL.Dock = DockStyle.Fill

                        LCOMBO = New Windows.Forms.ComboBox
                        LCOMBO.Name = "C_" & ARR(1).Replace(" ", "")
                        LCOMBO.DataSource = NullOK(OROW("var_value")).Split(";")
                        LCOMBO.Dock = DockStyle.Fill
                        LCOMBO.AutoCompleteSource = AutoCompleteSource.ListItems
                        LCOMBO.AutoCompleteMode = AutoCompleteMode.SuggestAppend

                        Me.ControlPanel.Controls.Add(OLABEL, 0, IROW_IDX)
                        Me.ControlPanel.Controls.Add(LCOMBO, 1, IROW_IDX)

                        If IsNothing(OMyTable(P2)) = True Then
                            OMyTable(P2) = New MyTable
                            OMyTable(P2).Data.Add(New MyField With {.Value = LCOMBO.SelectedIndex})
                        Else
                            If Me.ControlPanel.GetRow(OLABEL) > OMyTable(P2).Data.Count - 1 Then
                                OMyTable(P2).Data.Add(New MyField With {.Value = LCOMBO.SelectedIndex})
                            Else
                                Dim OMyField As MyField = OMyTable(P2).Data(Me.ControlPanel.GetRow(OLABEL))
                                LCOMBO.SelectedIndex = OMyField.Value
                            End If
                        End If

                        AddHandler LCOMBO.SelectedIndexChanged, AddressOf MyComboBoxSelectionChanged
                    ' A code entry criterion with a lookup button and a read-only name box. Unlike
                    ' the other types, control names here are upper-cased, so "Item Code" gives
                    ' "T_ITEMCODE", "B_ITEMCODE" and "T_N_ITEMCODE".
                    Case "T"

                        OLABEL = New Windows.Forms.Label
                        OLABEL.Name = "L_" & ARR(1).Replace(" ", "").ToUpper
                        OLABEL.Text = ARR(1)
                        OLABEL.TextAlign = ContentAlignment.MiddleLeft
                        OLABEL.Dock = DockStyle.Fill

                        OTXTBOX_ITEM_CODE = New Windows.Forms.TextBox
                        OTXTBOX_ITEM_CODE.Name = "T_" & ARR(1).Replace(" ", "").ToUpper
                        OTXTBOX_ITEM_CODE.Text = If(B_ALL = True, "All", "")
                        OTXTBOX_ITEM_CODE.Dock = DockStyle.Fill
                        ' If both tin_dou and tin_int are set, tin_dou wins and the Tag is "DOU".
                        ' Only the From code box gets this Tag.
                        If B_INC_DOU Then
                            OTXTBOX_ITEM_CODE.Tag = "DOU"
                        ElseIf B_INC_INT Then
                            OTXTBOX_ITEM_CODE.Tag = "INT"
                        End If

                        OTXTBOX_ITEM_NAME = New Windows.Forms.TextBox
                        OTXTBOX_ITEM_NAME.Name = "T_N_" & ARR(1).Replace(" ", "").ToUpper
                        OTXTBOX_ITEM_NAME.ReadOnly = True
                        OTXTBOX_ITEM_NAME.TabStop = False
                        OTXTBOX_ITEM_NAME.Dock = DockStyle.Fill
                        ' When tin_btn is off, the name box and the button are hidden, leaving
                        ' only the code box in columns 1 and 3 and an empty column 2.
                        OTXTBOX_ITEM_NAME.Visible = B_BTN

                        LBUTTON = New MyCustomButton
                        LBUTTON.Name = "B_" & ARR(1).Replace(" ", "").ToUpper
                        LBUTTON.Visible = B_BTN

                        Me.ControlPanel.Controls.Add(OLABEL, 0, IROW_IDX)
                        Me.ControlPanel.Controls.Add(OTXTBOX_ITEM_CODE, 1, IROW_IDX)
                        Me.ControlPanel.Controls.Add(LBUTTON, 2, IROW_IDX)
                        Me.ControlPanel.Controls.Add(OTXTBOX_ITEM_NAME, 3, IROW_IDX)

                        If IsNothing(OMyTable(P2)) = True Then
                            OMyTable(P2) = New MyTable
                            ' Value and F2 hold the From code and name, T1 and T2 the To code and
                            ' name. Both codes default to "All" only when tin_all is set.
                            OMyTable(P2).Data.Add(New MyField With {.Value = If(B_ALL = True, "All", ""), .F2 = "", .T1 = If(B_ALL = True, "All", ""), .T2 = ""})
                        Else
                            If Me.ControlPanel.GetRow(OLABEL) > OMyTable(P2).Data.Count - 1 Then
                                OMyTable(P2).Data.Add(New MyField With {.Value = If(B_ALL = True, "All", ""), .F2 = "", .T1 = If(B_ALL = True, "All", ""), .T2 = ""})
                            Else
                                Dim OMyField As MyField = OMyTable(P2).Data(Me.ControlPanel.GetRow(OLABEL))
                                ' Restores only the From code and name here. The To pair, held in
                                ' T1 and T2, is restored where the To controls are built.
                                OTXTBOX_ITEM_CODE.Text = OMyField.Value
                                OTXTBOX_ITEM_NAME.Text = OMyField.F2
                            End If
                        End If
                        ' The From and To code boxes share the same TextChanged, KeyPress and
                        ' Click handlers. They are told apart by their "T_" or "TO_T_" names.
                        AddHandler OTXTBOX_ITEM_CODE.TextChanged, AddressOf MyTextBoxTextChanged
                        AddHandler OTXTBOX_ITEM_CODE.KeyPress, AddressOf MyTextBoxKeyPress

                        AddHandler LBUTTON.Click, AddressOf MyButtonClick

                        If B_INCLUDE = True Then
                            OLABEL = New Windows.Forms.Label
                            OLABEL.Name = "TO_L_" & ARR(1).Replace(" ", "").ToUpper
                            OLABEL.Text = "To"
                            OLABEL.TextAlign = ContentAlignment.MiddleRight
                            OLABEL.Dock = DockStyle.Fill

                            ' The "TO_" prefix on every To control name keeps these names distinct
                            ' from the From controls in the same row.
                            OTXTBOX_ITEM_CODE = New Windows.Forms.TextBox
                            OTXTBOX_ITEM_CODE.Name = "TO_T_" & ARR(1).Replace(" ", "").ToUpper
                            OTXTBOX_ITEM_CODE.Text = If(B_ALL = True, "All", "")
                            OTXTBOX_ITEM_CODE.Dock = DockStyle.Fill

                            OTXTBOX_ITEM_NAME = New Windows.Forms.TextBox
                            OTXTBOX_ITEM_NAME.Name = "TO_T_N_" & ARR(1).Replace(" ", "").ToUpper
                            OTXTBOX_ITEM_NAME.ReadOnly = True
                            OTXTBOX_ITEM_NAME.TabStop = False
                            OTXTBOX_ITEM_NAME.Dock = DockStyle.Fill
                            OTXTBOX_ITEM_NAME.Visible = B_BTN

                            LBUTTON = New MyCustomButton
                            LBUTTON.Name = "TO_B_" & ARR(1).Replace(" ", "").ToUpper
                            LBUTTON.Visible = B_BTN

                            Me.ControlPanel.Controls.Add(OLABEL, 4, IROW_IDX)
                            Me.ControlPanel.Controls.Add(OTXTBOX_ITEM_CODE, 5, IROW_IDX)
                            Me.ControlPanel.Controls.Add(LBUTTON, 6, IROW_IDX)
                            Me.ControlPanel.Controls.Add(OTXTBOX_ITEM_NAME, 7, IROW_IDX)

                            ' There is no count check here because the block above has just
                            ' created or found the entry for this same row. On a first build that
                            ' entry holds the T1 default taken from tin_all. This replaces the
                            ' text set from B_ALL.
                            Dim OMyField As MyField = OMyTable(P2).Data(Me.ControlPanel.GetRow(OLABEL))
                            OTXTBOX_ITEM_CODE.Text = OMyField.T1
                            OTXTBOX_ITEM_NAME.Text = OMyField.T2
                            AddHandler OTXTBOX_ITEM_CODE.TextChanged, AddressOf MyTextBoxTextChanged
                            AddHandler OTXTBOX_ITEM_CODE.KeyPress, AddressOf MyTextBoxKeyPress
                            AddHandler LBUTTON.Click, AddressOf MyButtonClick

                        End If
                    ' A multi-select list. Its caption docks to the top, so it lines up with the
                    ' first item instead of centring on a tall row.
                    Case "KL"

                        OLABEL = New Windows.Forms.Label
                        OLABEL.Name = "L_" & ARR(1).Replace(" ", "")
                        OLABEL.Text = ARR(1)
                        OLABEL.TextAlign = ContentAlignment.MiddleLeft
                        OLABEL.Dock = DockStyle.Top

                        CheckList = New Windows.Forms.CheckedListBox
                        CheckList.Name = "KL_" & ARR(1).Replace(" ", "")
                        CheckList.Dock = DockStyle.Fill
                        CheckList.CheckOnClick = True
                        ' Each semicolon-separated piece of var_value becomes one checkable item,
                        ' in order.
                        NullOK(OROW("var_value")).Split(";").ToList.ForEach(AddressOf CheckList.Items.Add)

                        Me.ControlPanel.Controls.Add(OLABEL, 0, IROW_IDX)
                        Me.ControlPanel.Controls.Add(CheckList, 1, IROW_IDX)
                        ' This row's height is replaced with one sized to the list, overriding the
                        ' 28 pixel default set at the start.
                        ControlPanel.RowStyles(IROW_IDX).Height = CheckedBoxListHieght(CheckList)
                        Me.ControlPanel.RowStyles(IROW_IDX).SizeType = Windows.Forms.SizeType.Absolute

                        If IsNothing(OMyTable(P2)) = True Then
                            OMyTable(P2) = New MyTable
                            ' The saved Value is this list box's CheckedIndices collection. On a
                            ' first build no item has been checked yet.
                            OMyTable(P2).Data.Add(New MyField With {.Value = CheckList.CheckedIndices})
                        Else
                            If Me.ControlPanel.GetRow(CheckList) > OMyTable(P2).Data.Count - 1 Then
                                OMyTable(P2).Data.Add(New MyField With {.Value = CheckList.CheckedIndices})
                            Else
                                Dim OMyField As MyField = OMyTable(P2).Data(Me.ControlPanel.GetRow(CheckList))

                                ' Every item is set explicitly, so stale checks cannot survive.
                                ' For example, saved indices {0, 2} over 4 items leave items 0 and
                                ' 2 checked and items 1 and 3 unchecked.
                                For X As Integer = 0 To CheckList.Items.Count - 1
                                    Dim CHECKED_INDEX As Windows.Forms.CheckedListBox.CheckedIndexCollection = OMyField.Value
                                    If CHECKED_INDEX.Contains(X) Then
                                        CheckList.SetItemChecked(X, True)
                                    Else
                                        CheckList.SetItemChecked(X, False)
                                    End If
                                Next

                            End If
                        End If
                        ' Removing before adding keeps the handler attached once per event. The
                        ' same handler serves both MouseDown and MouseUp.
                        RemoveHandler CheckList.MouseDown, AddressOf MyCheckedListBoxMouseUpAndDown
                        AddHandler CheckList.MouseDown, AddressOf MyCheckedListBoxMouseUpAndDown
                        RemoveHandler CheckList.MouseUp, AddressOf MyCheckedListBoxMouseUpAndDown
                        AddHandler CheckList.MouseUp, AddressOf MyCheckedListBoxMouseUpAndDown

                    ' A single checkbox carrying its own caption, so column 0 stays empty. It
                    ' starts checked, so a first build saves True.
                    Case "K"
                        OCHECK_BOX = New Windows.Forms.CheckBox
                        OCHECK_BOX.Name = "K_" & ARR(1).Replace(" ", "")
                        OCHECK_BOX.Text = ARR(1)
                        OCHECK_BOX.Checked = True
                        OCHECK_BOX.Dock = DockStyle.Fill

                        Me.ControlPanel.Controls.Add(OCHECK_BOX, 1, IROW_IDX)

                        If IsNothing(OMyTable(P2)) = True Then
                            OMyTable(P2) = New MyTable
                            OMyTable(P2).Data.Add(New MyField With {.Value = OCHECK_BOX.Checked})
                        Else
                            If Me.ControlPanel.GetRow(OCHECK_BOX) > OMyTable(P2).Data.Count - 1 Then
                                OMyTable(P2).Data.Add(New MyField With {.Value = OCHECK_BOX.Checked})
                            Else
                                Dim OMyField As MyField = OMyTable(P2).Data(Me.ControlPanel.GetRow(OCHECK_BOX))
                                OCHECK_BOX.Checked = OMyField.Value
                            End If
                        End If

                        AddHandler OCHECK_BOX.CheckedChanged, AddressOf MyCheckBoxCheckedChange
                    ' An action button. Its entry is an empty placeholder that only keeps the row
                    ' numbering in step, and nothing is restored into it.
                    Case "B"
                        LBTN = New Windows.Forms.Button
                        LBTN.Name = "B_" & ARR(1).Replace(" ", "")
                        LBTN.Text = ARR(1)
                        LBTN.Dock = DockStyle.Fill

                        Me.ControlPanel.Controls.Add(LBTN, 1, IROW_IDX)

                        If IsNothing(OMyTable(P2)) Then
                            OMyTable(P2) = New MyTable
                            OMyTable(P2).Data.Add(New MyField)
                        Else
                            If Me.ControlPanel.GetRow(LBTN) > OMyTable(P2).Data.Count - 1 Then
                                OMyTable(P2).Data.Add(New MyField)
                            End If
                        End If
                        RemoveHandler LBTN.Click, AddressOf MyButtonClick1
                        AddHandler LBTN.Click, AddressOf MyButtonClick1

                    ' A month picker shown as a combo. Its text starts as the current month in
                    ' "MMMM-yyyy" form: the full month name, a hyphen and a four-digit year. The
                    ' saved Value is that text, trimmed.
                    Case "MP"

                        OLABEL = New Windows.Forms.Label
                        OLABEL.Name = "L_" & ARR(1).Replace(" ", "")
                        OLABEL.Text = ARR(1)
                        OLABEL.TextAlign = ContentAlignment.MiddleLeft
                        OLABEL.Dock = DockStyle.Fill

                        LCOMBO = New Windows.Forms.ComboBox
                        LCOMBO.Name = "C_" & ARR(1).Replace(" ", "")
                        LCOMBO.Text = Now.ToString("MMMM-yyyy")
                        LCOMBO.Dock = DockStyle.Fill
                        LCOMBO.AutoCompleteSource = AutoCompleteSource.ListItems
                        LCOMBO.AutoCompleteMode = AutoCompleteMode.SuggestAppend
                        ' A drop-down height of 1 keeps the combo's own list almost empty when it
                        ' opens. Opening and closing are handled by COMBO_DT_DROP_DOWN and
                        ' COMBO_DT_DROP_DOWN_CLOSED.
                        LCOMBO.DropDownHeight = 1

                        Me.ControlPanel.Controls.Add(OLABEL, 0, IROW_IDX)
                        Me.ControlPanel.Controls.Add(LCOMBO, 1, IROW_IDX)

                        If IsNothing(OMyTable(P2)) = True Then
                            OMyTable(P2) = New MyTable
                            OMyTable(P2).Data.Add(New MyField With {.Value = LCOMBO.Text.Trim})
                        Else
                            If Me.ControlPanel.GetRow(LCOMBO) > OMyTable(P2).Data.Count - 1 Then
                                OMyTable(P2).Data.Add(New MyField With {.Value = LCOMBO.Text.Trim})
                            Else
                                Dim OMyField As MyField = OMyTable(P2).Data(Me.ControlPanel.GetRow(LCOMBO))
                                LCOMBO.Text = OMyField.Value
                            End If
                        End If

                        ' The five rows below the combo get empty labels, and the five
                        ' placeholder entries are counted from the combo's own row as well. The
                        ' placeholders keep the entries of criteria below the reserved rows in
                        ' step with their row numbers.
                        For X As Integer = 1 To 5
                            Me.ControlPanel.Controls.Add(New Label, 0, IROW_IDX + X)
                            If IsNothing(OMyTable(P2)) = True Then
                                OMyTable(P2) = New MyTable
                                OMyTable(P2).Data.Add(New MyField)
                            Else
                                If Me.ControlPanel.GetRow(LCOMBO) + X > OMyTable(P2).Data.Count - 1 Then
                                    OMyTable(P2).Data.Add(New MyField)
                                End If
                            End If
                        Next

                        ' TextChanged covers both typed text and text set by the drop-down
                        ' handlers. It is attached after the restore above, so restoring does not
                        ' raise it.
                        AddHandler LCOMBO.DropDown, AddressOf COMBO_DT_DROP_DOWN
                        AddHandler LCOMBO.DropDownClosed, AddressOf COMBO_DT_DROP_DOWN_CLOSED
                        AddHandler LCOMBO.TextChanged, AddressOf MyComboBoxTextChanged
                    ' An option group. ARR(1) is passed as parameter P1 to the stored procedure,
                    ' and each row it returns becomes its own criterion on consecutive panel rows,
                    ' starting at int_line.
                    Case "OPT"
                        Dim OTAB As DataTable
                        Dim OPT_ROW As DataRow
                        ' Only the first result table is read. Controls are named from int_id
                        ' rather than from the caption.
                        OTAB = GetProcedure("DORVOLIO_PRO_DIALOG_REP_OPT_CRI", "P1", ARR(1)).Tables(0)
                        For Each OPT_ROW In OTAB.Rows
                            ' A var_type outside the listed cases creates no controls and no
                            ' entry, yet still uses up a row number at the increment below.
                            Select Case OPT_ROW("var_type")
                                Case "LIST", "PARENT LIST"
                                    OLABEL = New Windows.Forms.Label
                                    OLABEL.Name = "L_" & OPT_ROW("int_id")
                                    OLABEL.Text = OPT_ROW("var_name")
                                    OLABEL.TextAlign = ContentAlignment.MiddleLeft
                                    OLABEL.Dock = DockStyle.Fill

                                    OTXTBOX_ITEM_CODE = New Windows.Forms.TextBox
                                    OTXTBOX_ITEM_CODE.Name = "T_" & OPT_ROW("int_id")
                                    OTXTBOX_ITEM_CODE.Text = If(B_ALL = True, "All", "")
                                    ' Tag "OPT" is set on option inputs and lookup buttons but not
                                    ' on their labels or name boxes.
                                    OTXTBOX_ITEM_CODE.Tag = "OPT"
                                    OTXTBOX_ITEM_CODE.Dock = DockStyle.Fill

                                    OTXTBOX_ITEM_NAME = New Windows.Forms.TextBox
                                    OTXTBOX_ITEM_NAME.Name = "T_N_" & OPT_ROW("int_id")
                                    OTXTBOX_ITEM_NAME.ReadOnly = True
                                    OTXTBOX_ITEM_NAME.TabStop = False
                                    OTXTBOX_ITEM_NAME.Dock = DockStyle.Fill
                                    OTXTBOX_ITEM_NAME.Visible = True

                                    LBUTTON = New MyCustomButton
                                    LBUTTON.Name = "B_" & OPT_ROW("int_id")
                                    LBUTTON.Tag = "OPT"
                                    LBUTTON.Visible = True

                                    Me.ControlPanel.Controls.Add(OLABEL, 0, IROW_IDX)
                                    Me.ControlPanel.Controls.Add(OTXTBOX_ITEM_CODE, 1, IROW_IDX)
                                    Me.ControlPanel.Controls.Add(LBUTTON, 2, IROW_IDX)
                                    Me.ControlPanel.Controls.Add(OTXTBOX_ITEM_NAME, 3, IROW_IDX)

                                    ' Option entries are empty placeholders and nothing is
                                    ' restored from them. Each rebuild therefore resets option
                                    ' inputs to "All" or empty, based on tin_all.
                                    If IsNothing(OMyTable(P2)) = True Then
                                        OMyTable(P2) = New MyTable
                                        OMyTable(P2).Data.Add(New MyField)
                                    Else
                                        If Me.ControlPanel.GetRow(OTXTBOX_ITEM_CODE) > OMyTable(P2).Data.Count - 1 Then
                                            OMyTable(P2).Data.Add(New MyField)
                                        End If
                                    End If

                                    AddHandler OTXTBOX_ITEM_CODE.TextChanged, AddressOf MyTextBoxTextChanged
                                    AddHandler OTXTBOX_ITEM_CODE.KeyPress, AddressOf MyTextBoxKeyPress
                                    AddHandler LBUTTON.Click, AddressOf MyButtonClick

                                    ' The To side of an option list uses the same handlers and the
                                    ' same "TO_" naming as the "T" case, but has no saved T1 or T2
                                    ' to restore.
                                    If B_INCLUDE = True Then
                                        OLABEL = New Windows.Forms.Label
                                        OLABEL.Name = "TO_L_" & OPT_ROW("int_id")
                                        OLABEL.Text = "To"
                                        OLABEL.TextAlign = ContentAlignment.MiddleRight
                                        OLABEL.Dock = DockStyle.Fill

                                        OTXTBOX_ITEM_CODE = New Windows.Forms.TextBox
                                        OTXTBOX_ITEM_CODE.Name = "TO_T_" & OPT_ROW("int_id")
                                        OTXTBOX_ITEM_CODE.Text = If(B_ALL = True, "All", "")
                                        OTXTBOX_ITEM_CODE.Tag = "OPT"
                                        OTXTBOX_ITEM_CODE.Dock = DockStyle.Fill

                                        OTXTBOX_ITEM_NAME = New Windows.Forms.TextBox
                                        OTXTBOX_ITEM_NAME.Name = "TO_T_N_" & OPT_ROW("int_id")
                                        OTXTBOX_ITEM_NAME.ReadOnly = True
                                        OTXTBOX_ITEM_NAME.TabStop = False
                                        OTXTBOX_ITEM_NAME.Dock = DockStyle.Fill
                                        OTXTBOX_ITEM_NAME.Visible = True

                                        LBUTTON = New MyCustomButton
                                        LBUTTON.Name = "TO_B_" & OPT_ROW("int_id")
                                        LBUTTON.Tag = "OPT"
                                        LBUTTON.Visible = True

                                        Me.ControlPanel.Controls.Add(OLABEL, 4, IROW_IDX)
                                        Me.ControlPanel.Controls.Add(OTXTBOX_ITEM_CODE, 5, IROW_IDX)
                                        Me.ControlPanel.Controls.Add(LBUTTON, 6, IROW_IDX)
                                        Me.ControlPanel.Controls.Add(OTXTBOX_ITEM_NAME, 7, IROW_IDX)


                                        AddHandler OTXTBOX_ITEM_CODE.TextChanged, AddressOf MyTextBoxTextChanged
                                        AddHandler OTXTBOX_ITEM_CODE.KeyPress, AddressOf MyTextBoxKeyPress
                                        AddHandler LBUTTON.Click, AddressOf MyButtonClick
                                    End If
                                Case "TEXT", "NUMBER"

                                    OLABEL = New Windows.Forms.Label
                                    OLABEL.Name = "L_" & OPT_ROW("int_id")
                                    OLABEL.Text = OPT_ROW("var_name")
                                    OLABEL.TextAlign = ContentAlignment.MiddleLeft
                                    OLABEL.Dock = DockStyle.Fill

                                    OTXTBOX_ITEM_CODE = New Windows.Forms.TextBox
                                    OTXTBOX_ITEM_CODE.Name = "T_" & OPT_ROW("int_id")
                                    OTXTBOX_ITEM_CODE.Text = If(B_ALL = True, "All", "")
                                    OTXTBOX_ITEM_CODE.Tag = "OPT"
                                    OTXTBOX_ITEM_CODE.Dock = DockStyle.Fill

                                    Me.ControlPanel.Controls.Add(OLABEL, 0, IROW_IDX)
                                    Me.ControlPanel.Controls.Add(OTXTBOX_ITEM_CODE, 1, IROW_IDX)

                                    If IsNothing(OMyTable(P2)) = True Then
                                        OMyTable(P2) = New MyTable
                                        OMyTable(P2).Data.Add(New MyField)
                                    Else
                                        If Me.ControlPanel.GetRow(OTXTBOX_ITEM_CODE) > OMyTable(P2).Data.Count - 1 Then
                                            OMyTable(P2).Data.Add(New MyField)
                                        End If
                                    End If

                                    ' NUMBER boxes get the MyInputDount key filter, on the To box
                                    ' as well further down. TEXT boxes get no key handler and no
                                    ' TextChanged handler.
                                    If OPT_ROW("var_type") = "NUMBER" Then
                                        AddHandler OTXTBOX_ITEM_CODE.KeyPress, AddressOf MyInputDount
                                    End If
                                    If B_INCLUDE = True Then
                                        OLABEL = New Windows.Forms.Label
                                        OLABEL.Name = "TO_L_" & OPT_ROW("int_id")
                                        OLABEL.Text = "To"
                                        OLABEL.TextAlign = ContentAlignment.MiddleRight
                                        OLABEL.Dock = DockStyle.Fill

                                        OTXTBOX_ITEM_CODE = New Windows.Forms.TextBox
                                        OTXTBOX_ITEM_CODE.Name = "TO_T_" & OPT_ROW("int_id")
                                        OTXTBOX_ITEM_CODE.Text = If(B_ALL = True, "All", "")
                                        OTXTBOX_ITEM_CODE.Tag = "OPT"
                                        OTXTBOX_ITEM_CODE.Dock = DockStyle.Fill

                                        Me.ControlPanel.Controls.Add(OLABEL, 4, IROW_IDX)
                                        Me.ControlPanel.Controls.Add(OTXTBOX_ITEM_CODE, 5, IROW_IDX)

                                        If OPT_ROW("var_type") = "NUMBER" Then
                                            AddHandler OTXTBOX_ITEM_CODE.KeyPress, AddressOf MyInputDount
                                        End If
                                    End If
                                Case "DATE TIME", "DATE", "TIME"

                                    OLABEL = New Windows.Forms.Label
                                    OLABEL.Name = "L_" & OPT_ROW("int_id")
                                    OLABEL.Text = OPT_ROW("var_name")
                                    OLABEL.TextAlign = ContentAlignment.MiddleLeft
                                    OLABEL.Dock = DockStyle.Fill

                                    LDTP_FROM = New Windows.Forms.DateTimePicker
                                    LDTP_FROM.Name = "T_" & OPT_ROW("int_id")
                                    LDTP_FROM.Tag = "OPT"
                                    LDTP_FROM.Format = DateTimePickerFormat.Custom
                                    LDTP_FROM.Dock = DockStyle.Fill
                                    ' The picker's format follows var_type: date only, 12-hour
                                    ' time only, or both.
                                    If OPT_ROW("var_type") = "DATE" Then
                                        LDTP_FROM.CustomFormat = "dd-MMM-yyyy"
                                    ElseIf OPT_ROW("var_type") = "TIME" Then
                                        LDTP_FROM.CustomFormat = "hh:mm tt"
                                    ElseIf OPT_ROW("var_type") = "DATE TIME" Then
                                        LDTP_FROM.CustomFormat = "dd-MMM-yyyy hh:mm tt"
                                    Else
                                        LDTP_FROM.CustomFormat = "dd-MMM-yyyy"
                                    End If

                                    Me.ControlPanel.Controls.Add(OLABEL, 0, IROW_IDX)
                                    Me.ControlPanel.Controls.Add(LDTP_FROM, 1, IROW_IDX)

                                    If IsNothing(OMyTable(P2)) = True Then
                                        OMyTable(P2) = New MyTable
                                        OMyTable(P2).Data.Add(New MyField)
                                    Else
                                        If Me.ControlPanel.GetRow(LDTP_FROM) > OMyTable(P2).Data.Count - 1 Then
                                            OMyTable(P2).Data.Add(New MyField)
                                        End If
                                    End If

                                    If B_INCLUDE Then
                                        OLABEL = New Windows.Forms.Label
                                        OLABEL.Name = "TO_L_" & OPT_ROW("int_id")
                                        OLABEL.Text = "To"
                                        OLABEL.TextAlign = ContentAlignment.MiddleRight
                                        OLABEL.Dock = DockStyle.Fill

                                        ' The LDTP_FROM variable is reused for the To picker. The
                                        ' "TO_T_" name is what marks it. No event handlers are
                                        ' attached to option pickers.
                                        LDTP_FROM = New Windows.Forms.DateTimePicker
                                        LDTP_FROM.Name = "TO_T_" & OPT_ROW("int_id")
                                        LDTP_FROM.Tag = "OPT"
                                        LDTP_FROM.Format = DateTimePickerFormat.Custom
                                        LDTP_FROM.Dock = DockStyle.Fill
                                        If OPT_ROW("var_type") = "DATE" Then
                                            LDTP_FROM.CustomFormat = "dd-MMM-yyyy"
                                        ElseIf OPT_ROW("var_type") = "TIME" Then
                                            LDTP_FROM.CustomFormat = "hh:mm tt"
                                        ElseIf OPT_ROW("var_type") = "DATE TIME" Then
                                            LDTP_FROM.CustomFormat = "dd-MMM-yyyy hh:mm tt"
                                        Else
                                            LDTP_FROM.CustomFormat = "dd-MMM-yyyy"
                                        End If

                                        Me.ControlPanel.Controls.Add(OLABEL, 4, IROW_IDX)
                                        Me.ControlPanel.Controls.Add(LDTP_FROM, 5, IROW_IDX)

                                    End If
                            End Select

                            ' Each option row moves down one panel row. For example, int_line 4
                            ' with three option rows fills rows 4, 5 and 6. The next configuration
                            ' row then needs an int_line of 7 or more, or two criteria share a
                            ' panel row.
                            IROW_IDX = IROW_IDX + 1
                        Next
                End Select
            Next

        Catch ex As Exception
            ' Any failure, such as a bad column value or a failed query, goes to the caller.
            ' Controls and entries already added before the failure stay in place.
            Throw ex
        End Try
    End Sub

End Class
