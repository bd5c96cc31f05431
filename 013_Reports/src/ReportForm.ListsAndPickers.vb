' Handles the report form's lookup boxes and its month picker. A lookup grid is opened for the
' text box held in MyTextBox. The chosen row's code and name go into that box and its companion
' boxes, which are found by rewriting the box name with the T_, T_N_, TO_T_ and TO_T_N_ prefixes.
' They are also recorded on the MyField for that box's row in ControlPanel. Emptying a code box
' clears its name box, and combo boxes get a MonthPicker in cell (1,1) whose chosen month is
' written back into the combo.
Imports CustomClass
Imports CustomClass.Controls

Partial Public Class RPT_CTRL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The code box whose lookup is open. Its Name drives every companion-box lookup in
    ''' DoubleClick_KeyPress, and it gets focus back when the lookup form closes.
    ''' </summary>
    Dim MyTextBox As TextBox
    Class MyTable
        ''' <summary>
        ''' Holds one MyField per ControlPanel row, indexed by the table row of the code box.
        ''' </summary>
        Property Data As New List(Of MyField)
    End Class

    Class MyField
        ''' <summary>
        ''' Value and F2 receive the from code and name, and T1 and T2 receive the to code and name.
        ''' </summary>
        Property Value As Object
        Property F2 As Object
        Property F3 As Object
        Property T1 As Object
        Property T2 As Object
        Property T3 As Object
    End Class

    ''' <summary>
    ''' Only an emptied box acts. "TO_T_CODE" becomes "T_CODE" and then "TO_T_N_CODE", while
    ''' "T_CODE" becomes "T_N_CODE", and the matching name box is cleared if it exists.
    ''' </summary>
    Sub MyTextBoxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MT As TextBox = TryCast(sender, TextBox)
        If MT.Text.Trim = "" Then
            If MT.Name.ToUpper.Contains("TO_T_") Then
                Dim RR As TextBox = TryCast(ControlPanel.Controls(MT.Name.Replace("TO_T_", "T_").Replace("T_", "TO_T_N_")), TextBox) ' FIND CTRL NAME
                If Not IsNothing(RR) Then RR.Text = ""
            Else
                Dim RR As TextBox = TryCast(ControlPanel.Controls(MT.Name.Replace("T_", "T_N_")), TextBox) ' FIND CTRL NAME
                If Not IsNothing(RR) Then RR.Text = ""
            End If
        End If
    End Sub

    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Row or column -1 is a header cell, so double-clicks on headers are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then DoubleClick_KeyPress(sender)
    End Sub

    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Return Then DoubleClick_KeyPress(sender)
    End Sub
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Returns focus to the box that opened the lookup once the lookup form closes.
        MyTextBox.Focus()
    End Sub
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        ' The lookup form is found by the name "SHOW" among this form's controls, and it is closed
        ' after a row is copied.
        Dim ShowForm As Form = TryCast(Controls("SHOW"), Form)

        Dim Grid As CustomClass.CustomDataGridView = TryCast(sender, CustomClass.CustomDataGridView)
        If Grid.SelectedRows.Count > 0 Then
            Dim DR As DataGridViewRow = Grid.SelectedRows.Item(0)
            Dim RR As TextBox = TryCast(ControlPanel.Controls(MyTextBox.Name), TextBox)
            ' For both "T_CODE" and "TO_T_CODE" this rewrite gives "TO_T_CODE". F_Temp gives
            ' "T_N_CODE" or "TO_T_N_CODE", and T_Temp2 gives "TO_T_N_CODE".
            Dim T_Temp As TextBox = TryCast(ControlPanel.Controls(MyTextBox.Name.Replace("TO_T_", "T_").Replace("T_", "TO_T_")), TextBox) ' FIND CTRL NAME
            Dim F_Temp As TextBox = TryCast(ControlPanel.Controls(MyTextBox.Name.Replace("T_", "T_N_")), TextBox) ' FIND CTRL NAME
            Dim T_Temp2 As TextBox = TryCast(ControlPanel.Controls(MyTextBox.Name.Replace("TO_T_", "T_").Replace("T_", "TO_T_N_")), TextBox) ' FIND CTRL NAME
            ' ControlPanel.GetRow gives the table row of the code box, and that row number is the
            ' index into the selected table's field list.
            Dim Field As MyField = OMyTable(MySelectedIndex()).Data(ControlPanel.GetRow(RR))
            ' A to box fills only the to pair. In a single-line If, the statements after the colon
            ' run only when the box exists. The name comes from column 1, or from column 0 when
            ' the grid has only one column.
            If MyTextBox.Name.ToUpper.Contains("TO_T_") Then
                If Not IsNothing(T_Temp) Then T_Temp.Text = DR.Cells(0).Value : Field.T1 = T_Temp.Text.Trim
                If Not IsNothing(T_Temp2) Then T_Temp2.Text = NullOK(DR.Cells(If(Grid.Columns.Count > 1, 1, 0)).Value) : Field.T2 = T_Temp2.Text.Trim
            Else
                ' A from box fills its code and name and stores them as Value and F2. It then
                ' copies them into the to pair, so the to range defaults to the same value.
                RR.Text = DR.Cells(0).Value
                If Grid.Columns.Count > 1 Then
                    F_Temp.Text = NullOK(DR.Cells(1).Value)
                Else

                    F_Temp.Text = NullOK(DR.Cells(0).Value)
                End If
                Field.Value = RR.Text.Trim : Field.F2 = F_Temp.Text.Trim
                If Not IsNothing(T_Temp) Then T_Temp.Text = RR.Text.Trim : Field.T1 = T_Temp.Text.Trim
                If Not IsNothing(T_Temp2) Then T_Temp2.Text = F_Temp.Text.Trim : Field.T2 = T_Temp2.Text.Trim
            End If

            ShowForm.Close()
        End If
    End Sub
    Sub RPT_CTRL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

    Class MyCustomButton
        Inherits System.Windows.Forms.Button

        Protected Overrides ReadOnly Property ShowFocusCues As Boolean
            Get
                ' The constructor sets this flag to False, so no focus rectangle is drawn.
                Return FocusCues
            End Get
        End Property

        Private FocusCues As Boolean

        ''' <summary>
        ''' Gets or sets a value considered when deciding whether to render
        '''   the button's UI cues.
        ''' </summary>
        ''' <value>Set to true to render UI cues on the button.</value>
        ''' <returns>True if UI cues are rendered, otherwise; false.</returns>

        Public Property DisplayFocusCues() As Boolean
            Get
                Return FocusCues
            End Get
            Set(ByVal value As Boolean)
                FocusCues = value
            End Set
        End Property

        ''' <summary>
        ''' A borderless flat button whose hover and pressed colours match its back colour, so it
        ''' looks unchanged under the mouse. TabStop is off, which keeps it out of the tab order.
        ''' </summary>
        Public Sub New()
            Me.DisplayFocusCues = False
            Me.TabStop = False
            Me.Cursor = Cursors.Hand
            Me.Width = 23
            Me.FlatStyle = FlatStyle.Flat
            Me.FlatAppearance.BorderSize = 0
            Me.FlatAppearance.MouseDownBackColor = Drawing.SystemColors.Control
            Me.FlatAppearance.MouseOverBackColor = Drawing.SystemColors.Control
            Me.BackColor = Drawing.SystemColors.Control
            ' A missing file under the startup folder leaves the button without its picture.
            Me.Image = CustomClass.CustomModule.SafeImageFromFile(Application.StartupPath & "\" & "File\IMG\Search.png")
        End Sub

    End Class

    ''' <summary>
    ''' Removes the picker already in cell (1,1), then moves the combo to child index 1 so that
    ''' MP_SELECT, which writes to Controls(1), reaches it. With Dock Fill, the cell rather than
    ''' Width and Height sets the picker's final size.
    ''' </summary>
    Sub COMBO_DT_DROP_DOWN(sender As Object, e As EventArgs)
        Dim cb As ComboBox = TryCast(sender, ComboBox)
        For Each C As Control In ControlPanel.Controls
            Dim M_CTRL As MonthPicker = ControlPanel.GetControlFromPosition(1, 1)
            If C Is M_CTRL Then ControlPanel.Controls.Remove(C)
        Next

        ControlPanel.Controls.SetChildIndex(cb, 1)
        Dim MP As New MonthPicker
        MP.Name = "MP_"
        MP.Dock = DockStyle.Fill
        MP.Width = 350
        MP.Height = 200

        ControlPanel.Controls.Add(MP, 1, 1)
        ControlPanel.Controls.SetChildIndex(MP, 2)
        AddHandler MP.SelectedMonthChanged, AddressOf MP_SELECT
    End Sub
    Sub COMBO_DT_DROP_DOWN_CLOSED(sender As Object, e As EventArgs)
        Dim cb As ComboBox = TryCast(sender, ComboBox)
        For Each C As Control In ControlPanel.Controls
            Dim M_CTRL As MonthPicker = ControlPanel.GetControlFromPosition(1, 1)
            If C Is M_CTRL Then ControlPanel.Controls.Remove(C)
        Next

        ' A combo without a DisplayMember gets a fresh picker at once, so the picker stays after
        ' the list closes. Other combos lose it.
        If cb.DisplayMember <> "" Then
        Else
            COMBO_DT_DROP_DOWN(sender, e)
        End If
    End Sub
    Sub MP_SELECT(sender As Object, ByVal e As EventArgs)
        Dim MP As MonthPicker = TryCast(sender, MonthPicker)
        ' The text is the month name, a hyphen and the year.
        ControlPanel.Controls(1).Text = MP_MONTH(MP) & "-" & MP.SelectedYear.ToString
    End Sub
    Function MP_MONTH(MP As MonthPicker) As String
        Return MP.SelectedMonthName.ToString
    End Function

End Class
