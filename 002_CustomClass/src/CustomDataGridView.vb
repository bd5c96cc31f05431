Imports System.Globalization

''' <summary>
''' Grid of the list and document forms. On top of the DataGridView it keeps numeric columns
''' (right-aligned, shown in their format, edited as plain numbers), draws row numbers, hosts the
''' lookup button (att_Button) at the right of the current cell, and lets Delete clear cells or
''' remove selected lines.
''' </summary>
Public Class CustomDataGridView
    Inherits DataGridView

    Private WithEvents BTN As New Button
    Private WithEvents EditBox As TextBox

    Public Sub New()
        BTN.Visible = False
        BTN.TabStop = False
        BTN.FlatStyle = FlatStyle.Flat
        BTN.FlatAppearance.BorderSize = 0
        BTN.BackColor = SystemColors.Control
        BTN.Cursor = Cursors.Hand
        BTN.Text = "..."
        BTN.Margin = Padding.Empty
        BTN.Padding = Padding.Empty
        Controls.Add(BTN)
    End Sub

#Region "PROPERTY"
    ''' <summary>
    ''' The lookup button. Forms take it into their own WithEvents BTN_GRID field; its Tag holds the
    ''' name of the current column whenever it is shown.
    ''' </summary>
    Public ReadOnly Property att_Button As Button
        Get
            Return BTN
        End Get
    End Property

    Private _ShowButtonIndex As Integer() = New Integer() {}
    ''' <summary>
    ''' Column indexes (not display positions) whose current cell shows the lookup button.
    ''' </summary>
    Public Property ShowButtonIndex As Integer()
        Get
            Return _ShowButtonIndex
        End Get
        Set(value As Integer())
            _ShowButtonIndex = If(value, New Integer() {})
            Show_Button()
        End Set
    End Property

    Private _ShowButton As Boolean = True
    ''' <summary>
    ''' Run-time switch for the button of the current cell. It stays as set until set again, so
    ''' CellEnter handlers that turn it off for one column turn it back on for the others.
    ''' </summary>
    Public Property ShowButton As Boolean
        Get
            Return _ShowButton
        End Get
        Set(value As Boolean)
            _ShowButton = value
            Show_Button()
        End Set
    End Property

    Private _ShowButtonImage As Image
    ''' <summary>
    ''' Picture of the lookup button; without one the button shows "...".
    ''' </summary>
    Public Property ShowButtonImage As Image
        Get
            Return _ShowButtonImage
        End Get
        Set(value As Image)
            _ShowButtonImage = value
            BTN.Image = value
            BTN.Text = If(value Is Nothing, "...", "")
        End Set
    End Property

    Private _IsNumberDoubleIndex As Integer() = New Integer() {}
    ''' <summary>
    ''' Decimal columns. The format of each is the entry at the same position of
    ''' IsNumberDoubleFormatIndex ("N2" when that array is shorter).
    ''' </summary>
    Public Property IsNumberDoubleIndex As Integer()
        Get
            Return _IsNumberDoubleIndex
        End Get
        Set(value As Integer())
            _IsNumberDoubleIndex = If(value, New Integer() {})
            Invalidate()
        End Set
    End Property

    Private _IsNumberDoubleFormatIndex As String() = New String() {}
    Public Property IsNumberDoubleFormatIndex As String()
        Get
            Return _IsNumberDoubleFormatIndex
        End Get
        Set(value As String())
            _IsNumberDoubleFormatIndex = If(value, New String() {})
            Invalidate()
        End Set
    End Property

    Private _IsNumberIntegerIndex As Integer() = New Integer() {}
    ''' <summary>
    ''' Whole-number columns, formatted by IsNumberIntegerFormatIndex ("N0" when that array is
    ''' shorter).
    ''' </summary>
    Public Property IsNumberIntegerIndex As Integer()
        Get
            Return _IsNumberIntegerIndex
        End Get
        Set(value As Integer())
            _IsNumberIntegerIndex = If(value, New Integer() {})
            Invalidate()
        End Set
    End Property

    Private _IsNumberIntegerFormatIndex As String() = New String() {}
    Public Property IsNumberIntegerFormatIndex As String()
        Get
            Return _IsNumberIntegerFormatIndex
        End Get
        Set(value As String())
            _IsNumberIntegerFormatIndex = If(value, New String() {})
            Invalidate()
        End Set
    End Property

    Private _IsDisplayRowNumber As Boolean = False
    ''' <summary>
    ''' Draws the 1-based row number in the row header, widening the header when the numbers need it.
    ''' </summary>
    Public Property IsDisplayRowNumber As Boolean
        Get
            Return _IsDisplayRowNumber
        End Get
        Set(value As Boolean)
            _IsDisplayRowNumber = value
            Fit_RowHeader()
            Invalidate()
        End Set
    End Property

    Private _IsAllowUserToDeleteCells As Boolean = False
    ''' <summary>
    ''' When True, Delete (outside edit mode) removes the lines selected by their row header, or
    ''' else empties the selected cells that are not read-only, before the form's KeyDown runs.
    ''' </summary>
    Public Property IsAllowUserToDeleteCells As Boolean
        Get
            Return _IsAllowUserToDeleteCells
        End Get
        Set(value As Boolean)
            _IsAllowUserToDeleteCells = value
        End Set
    End Property

    ''' <summary>
    ''' Mono takes the new row as being added once the current cell is on it, and turning the new row
    ''' off there left it so for good: no new row came back when it was turned on again (an item's
    ''' Price grid after New and Save). The current cell leaves the new row first, which ends that.
    ''' </summary>
    Public Shadows Property AllowUserToAddRows As Boolean
        Get
            Return MyBase.AllowUserToAddRows
        End Get
        Set(value As Boolean)
            If Not value AndAlso CurrentCell IsNot Nothing AndAlso CurrentCell.OwningRow.IsNewRow Then CurrentCell = Nothing
            MyBase.AllowUserToAddRows = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The same as CustomModule.GridHeader(Me, ...), which builds the columns.
    ''' </summary>
    Public Sub ColumnHeader(Headers As String(), Widths As Integer(), Optional SpecialCols As String() = Nothing, Optional Types As CustomModule.ColumnType() = Nothing)
        CustomModule.GridHeader(Me, Headers, Widths, SpecialCols, Types)
    End Sub

    ''' <summary>
    ''' Makes the current line a real row: when the current cell is on the new-row placeholder (or
    ''' there is none), a row is added and the current cell moves onto it in the same column. On an
    ''' existing line nothing changes, so callers fill CurrentCell's row either way.
    ''' </summary>
    Public Sub Auto_NewRow()
        If CurrentCell IsNot Nothing AndAlso Not CurrentCell.OwningRow.IsNewRow Then Exit Sub
        Dim Col As Integer = If(CurrentCell Is Nothing, Columns.GetFirstColumn(DataGridViewElementStates.Visible).Index, CurrentCell.ColumnIndex)
        EndEdit()
        Dim Index As Integer
        If DataSource Is Nothing Then
            Index = Rows.Add()
        Else
            Dim CM As CurrencyManager = BindingContext(DataSource, DataMember)
            CM.AddNew()
            CM.EndCurrentEdit()
            Index = CM.Position
        End If
        CurrentCell = Rows(Index).Cells(Col)
    End Sub

#Region "NUMBER"
    ''' <summary>
    ''' 1 for a decimal column, 2 for a whole-number column, 0 otherwise; Fmt receives its format.
    ''' </summary>
    Private Function NumberKind(Col As Integer, ByRef Fmt As String) As Integer
        Dim i As Integer = Array.IndexOf(_IsNumberDoubleIndex, Col)
        If i >= 0 Then
            Fmt = If(i < _IsNumberDoubleFormatIndex.Length, _IsNumberDoubleFormatIndex(i), "N2")
            Return 1
        End If
        i = Array.IndexOf(_IsNumberIntegerIndex, Col)
        If i >= 0 Then
            Fmt = If(i < _IsNumberIntegerFormatIndex.Length, _IsNumberIntegerFormatIndex(i), "N0")
            Return 2
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Numbers and numeric text, including text with thousands separators such as "1,234.50".
    ''' </summary>
    Private Shared Function TryNumber(Value As Object, ByRef D As Double) As Boolean
        If Value Is Nothing OrElse IsDBNull(Value) OrElse TypeOf Value Is Boolean OrElse TypeOf Value Is Date Then Return False
        If TypeOf Value Is String Then Return Double.TryParse(CStr(Value), NumberStyles.Any, CultureInfo.CurrentCulture, D)
        Try
            D = Convert.ToDouble(Value)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
        Dim Fmt As String = "", D As Double
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso NumberKind(e.ColumnIndex, Fmt) > 0 Then
            e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If TryNumber(e.Value, D) Then
                e.Value = D.ToString(Fmt)
                e.FormattingApplied = True
            End If
        End If
        MyBase.OnCellFormatting(e)
    End Sub

    Protected Overrides Sub OnEditingControlShowing(e As DataGridViewEditingControlShowingEventArgs)
        ' The grid reuses one editing TextBox for every text column, so the key filter below asks
        ' which column is current.
        EditBox = TryCast(e.Control, TextBox)
        ' The forms' lookup keys (F12) ask the editing box which column it edits.
        If CurrentCell IsNot Nothing Then e.Control.Tag = Columns(CurrentCell.ColumnIndex).Name
        ' When the box already holds the formatted text of a numeric cell, it is replaced by the
        ' plain number ("1234.5", not "1,234.50"), which the key filter accepts and every cell type
        ' parses.
        Dim D As Double
        If EditBox IsNot Nothing AndAlso CurrentCell IsNot Nothing AndAlso NumberKind(CurrentCell.ColumnIndex, "") > 0 AndAlso TryNumber(EditBox.Text, D) Then
            EditBox.Text = D.ToString(CultureInfo.CurrentCulture)
        End If
        MyBase.OnEditingControlShowing(e)
        If BTN.Visible Then BTN.BringToFront()
    End Sub

    Private Sub EditBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles EditBox.KeyPress
        If CurrentCell Is Nothing Then Exit Sub
        Select Case NumberKind(CurrentCell.ColumnIndex, "")
            Case 1 : DoubleInput(e, sender)
            Case 2 : IntegerInput(e, sender)
        End Select
    End Sub
#End Region

#Region "ROW NUMBER"
    Protected Overrides Sub OnRowPostPaint(e As DataGridViewRowPostPaintEventArgs)
        MyBase.OnRowPostPaint(e)
        If _IsDisplayRowNumber AndAlso RowHeadersVisible AndAlso e.RowIndex <> NewRowIndex Then
            Dim R As New Rectangle(e.RowBounds.Left, e.RowBounds.Top, RowHeadersWidth - 4, e.RowBounds.Height)
            Dim C As Color = If(RowHeadersDefaultCellStyle.ForeColor.IsEmpty, ForeColor, RowHeadersDefaultCellStyle.ForeColor)
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString, If(RowHeadersDefaultCellStyle.Font, Font), R, C, TextFormatFlags.VerticalCenter Or TextFormatFlags.Right)
        End If
    End Sub

    Protected Overrides Sub OnRowsAdded(e As DataGridViewRowsAddedEventArgs)
        MyBase.OnRowsAdded(e)
        Fit_RowHeader()
    End Sub

    Private Sub Fit_RowHeader()
        If Not _IsDisplayRowNumber OrElse Not RowHeadersVisible Then Exit Sub
        If RowHeadersWidthSizeMode <> DataGridViewRowHeadersWidthSizeMode.EnableResizing AndAlso RowHeadersWidthSizeMode <> DataGridViewRowHeadersWidthSizeMode.DisableResizing Then Exit Sub
        Dim W As Integer = TextRenderer.MeasureText(RowCount.ToString, If(RowHeadersDefaultCellStyle.Font, Font)).Width + 8
        If W > RowHeadersWidth Then RowHeadersWidth = W
    End Sub
#End Region

#Region "BUTTON"
    ''' <summary>
    ''' Puts the button, as wide as the row is high, at the right end of the cell (Col, Row), or of
    ''' the current cell when no cell is given, and hides it when that cell has no button.
    ''' </summary>
    Private Sub Show_Button(Optional Col As Integer = -1, Optional Row As Integer = -1)
        If Col < 0 OrElse Row < 0 Then
            If CurrentCell Is Nothing Then BTN.Visible = False : Exit Sub
            Col = CurrentCell.ColumnIndex : Row = CurrentCell.RowIndex
        End If
        If Not _ShowButton OrElse Not _ShowButtonIndex.Contains(Col) Then BTN.Visible = False : Exit Sub
        Dim R As Rectangle = GetCellDisplayRectangle(Col, Row, True)
        If R.Width <= 0 OrElse R.Height <= 0 Then BTN.Visible = False : Exit Sub
        Dim W As Integer = Math.Min(R.Height, R.Width)
        BTN.SetBounds(R.Right - W, R.Top, W, R.Height)
        BTN.Tag = Columns(Col).Name
        BTN.Visible = True
        BTN.BringToFront()
    End Sub

    Protected Overrides Sub OnCellEnter(e As DataGridViewCellEventArgs)
        ' The form's CellEnter handlers run first, as they may switch ShowButton for this cell.
        MyBase.OnCellEnter(e)
        Show_Button(e.ColumnIndex, e.RowIndex)
    End Sub

    Protected Overrides Sub OnCurrentCellChanged(e As EventArgs)
        MyBase.OnCurrentCellChanged(e)
        Show_Button()
        Dim Ended As DataGridViewCellEventArgs = EndedOnNewRow
        EndedOnNewRow = Nothing
        If Ended IsNot Nothing AndAlso Ended.RowIndex <> NewRowIndex Then MyBase.OnCellEndEdit(Ended)
    End Sub

    Private EndedOnNewRow As DataGridViewCellEventArgs

    ''' <summary>
    ''' Mono ends the edit of a cell of the new row while the row is still the placeholder, whose
    ''' cells read empty, and commits the row only afterwards (.NET commits it once the cell is typed
    ''' in), so the forms skipped what was typed there (a GL line's amount typed before its account
    ''' got no net). That CellEndEdit is raised once Mono has committed the row and moved the
    ''' current cell onto the new placeholder.
    ''' </summary>
    Protected Overrides Sub OnCellEndEdit(e As DataGridViewCellEventArgs)
        If e.RowIndex = NewRowIndex Then EndedOnNewRow = e Else MyBase.OnCellEndEdit(e)
    End Sub

    Protected Overrides Sub OnScroll(e As ScrollEventArgs)
        MyBase.OnScroll(e)
        Show_Button()
    End Sub

    Protected Overrides Sub OnColumnWidthChanged(e As DataGridViewColumnEventArgs)
        MyBase.OnColumnWidthChanged(e)
        Show_Button()
    End Sub

    Protected Overrides Sub OnRowHeightChanged(e As DataGridViewRowEventArgs)
        MyBase.OnRowHeightChanged(e)
        Show_Button()
    End Sub

    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        MyBase.OnSizeChanged(e)
        Show_Button()
    End Sub

    ''' <summary>
    ''' Mono reads every cell of the new row as empty until the row is committed, so a lookup (the
    ''' button or F12) on the new row first commits it and stays on it; the forms' lookups then fill
    ''' a real row. These handlers run before the forms' own.
    ''' </summary>
    Private Sub Commit_NewRow() Handles BTN.Click
        If CurrentCell Is Nothing OrElse Not CurrentCell.OwningRow.IsNewRow Then Exit Sub
        Dim C As Integer = CurrentCell.ColumnIndex, R As Integer = CurrentCell.RowIndex
        If IsCurrentCellInEditMode OrElse BeginEdit(False) Then NotifyCurrentCellDirty(True) : EndEdit() : CurrentCell = Rows(R).Cells(C)
    End Sub

    ''' <summary>
    ''' The button's lookups (F5 clicks it too) search the cell's value, which the text typed in the
    ''' cell is not until the edit ends: it ends first, so the row picked is not overwritten either.
    ''' </summary>
    Private Sub Commit_Typed() Handles BTN.Click
        If IsCurrentCellInEditMode AndAlso Not CurrentCell.OwningRow.IsNewRow Then EndEdit()
    End Sub

    Private Sub EditBox_KeyDown(sender As Object, e As KeyEventArgs) Handles EditBox.KeyDown
        If e.KeyCode = Keys.F12 Then Commit_NewRow()
    End Sub

    ''' <summary>
    ''' The edit ends when the focus goes to another control of the form, as on .NET. Mono ends it
    ''' on Leave, which it does not raise when the focus goes into a form hosted in this one (the
    ''' F12 list), so the typed text overwrote the row picked from the list.
    ''' </summary>
    Private Sub EditBox_LostFocus(sender As Object, e As EventArgs) Handles EditBox.LostFocus
        If Not ContainsFocus AndAlso FindForm().ContainsFocus Then EndEdit()
    End Sub
#End Region

    ''' <summary>
    ''' Mono binds a grid again when its handle is made, which regenerates the columns of a grid bound
    ''' in the form's constructor; what the form set on those columns is put back.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        Dim Keep = Columns.Cast(Of DataGridViewColumn).Select(Function(C) New With {C.Name, C.Visible, C.HeaderText, C.ReadOnly, C.AutoSizeMode, C.Width, C.SortMode, C.DefaultCellStyle}).ToList
        MyBase.OnHandleCreated(e)
        For Each K In Keep.Where(Function(C) Columns.Contains(C.Name))
            With Columns(K.Name)
                .Visible = K.Visible : .HeaderText = K.HeaderText : .ReadOnly = K.ReadOnly : .AutoSizeMode = K.AutoSizeMode : .Width = K.Width : .SortMode = K.SortMode : .DefaultCellStyle = K.DefaultCellStyle
            End With
        Next
    End Sub

    Private Rebinding As Boolean
    ''' <summary>
    ''' Mono takes an unbound grid's new row out and puts it back when the binding context changes
    ''' (the first report viewer shown gives the main window one). While it is out the last line
    ''' counts as the new row, so a RowsRemoved handler left that line out (a journal's Credit
    ''' total after a preview); no line is removed there, so RowsRemoved is not raised.
    ''' </summary>
    Protected Overrides Sub OnBindingContextChanged(e As EventArgs)
        Rebinding = DataSource Is Nothing
        MyBase.OnBindingContextChanged(e)
        Rebinding = False
    End Sub

    Protected Overrides Sub OnRowsRemoved(e As DataGridViewRowsRemovedEventArgs)
        If Not Rebinding Then MyBase.OnRowsRemoved(e)
    End Sub

    ''' <summary>
    ''' Mono gives the keyboard to a control it selects only while the form still holds the focus.
    ''' Once Escape has hidden the editing box, or a lookup dialog has closed, nothing holds it, so
    ''' a click on the grid (or a form's DGV.Select()) left keystrokes going nowhere and typing
    ''' started no edit. The grid then takes the focus itself.
    ''' </summary>
    Protected Overrides Sub [Select](directed As Boolean, forward As Boolean)
        MyBase.Select(directed, forward)
        If Not ContainsFocus Then Focus()
    End Sub

    Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
        ProcessDataGridViewKey = MyBase.ProcessDataGridViewKey(e)
        If e.KeyCode = Keys.Escape AndAlso Not ContainsFocus Then Focus()
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.Delete AndAlso _IsAllowUserToDeleteCells AndAlso Not [ReadOnly] AndAlso Not IsCurrentCellInEditMode Then
            Dim Lines As List(Of DataGridViewRow) = SelectedRows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList
            If Lines.Count > 0 Then
                Lines.ForEach(Sub(r) Rows.Remove(r))
            Else
                For Each C As DataGridViewCell In SelectedCells
                    If Not C.ReadOnly AndAlso Not C.OwningRow.IsNewRow Then C.Value = If(DataSource Is Nothing, Nothing, DBNull.Value)
                Next
            End If
        End If
        MyBase.OnKeyDown(e)
    End Sub
End Class
