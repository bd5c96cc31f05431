Partial Public Module CustomModule

#Region "Controls"
    ''' <summary>The items of a list whose entries may themselves be arrays or lists.</summary>
    Private Function Flatten(Items As IEnumerable) As List(Of Object)
        Dim L As New List(Of Object)
        If Items Is Nothing Then Return L
        For Each It As Object In Items
            If TypeOf It Is IEnumerable AndAlso Not TypeOf It Is String Then L.AddRange(Flatten(CType(It, IEnumerable))) Else If It IsNot Nothing Then L.Add(It)
        Next
        Return L
    End Function

    ''' <summary>Sets Enabled on every control or menu item given (arrays are opened).</summary>
    Public Sub EnableCtrl(Enabled As Boolean, ParamArray Items() As Object)
        For Each It As Object In Flatten(Items)
            It.Enabled = Enabled
        Next
    End Sub

    Public Sub VisibleCtrl(Visible As Boolean, ParamArray Items() As Object)
        For Each It As Object In Flatten(Items)
            It.Visible = Visible
        Next
    End Sub

    ''' <summary>
    ''' Empties the controls: texts, check boxes, grids, dates (today); combo boxes lose their
    ''' selection too when Flag is True.
    ''' </summary>
    Public Sub ClearCtrl(Ctrls As Object, Optional Flag As Boolean = True)
        For Each C As Object In Flatten(If(TypeOf Ctrls Is IEnumerable, Ctrls, {Ctrls}))
            If TypeOf C Is CheckBox Then
                CType(C, CheckBox).Checked = False
            ElseIf TypeOf C Is DateTimePicker Then
                CType(C, DateTimePicker).Value = Today
            ElseIf TypeOf C Is ComboBox Then
                If Flag Then CType(C, ComboBox).SelectedIndex = -1
                If CType(C, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList Then CType(C, ComboBox).Text = ""
            ElseIf TypeOf C Is DataGridView Then
                Dim G As DataGridView = CType(C, DataGridView)
                If G.DataSource Is Nothing Then G.Rows.Clear() Else G.DataSource = Nothing
            ElseIf TypeOf C Is Control Then
                CType(C, Control).Text = ""
            End If
        Next
    End Sub

    ''' <summary>Removes one TabPage or an array of them from Tabs.</summary>
    Public Sub TabPage_Remove(Tabs As TabControl, Pages As Object)
        For Each P As TabPage In Flatten(If(TypeOf Pages Is TabPage, {Pages}, Pages))
            Tabs.TabPages.Remove(P)
        Next
    End Sub

    ''' <summary>A tooltip with its icon on each control.</summary>
    Public Sub LoadToolTip(Ctrls As Control(), Texts As String(), Icons As ToolTipIcon())
        For i As Integer = 0 To Ctrls.Length - 1
            Dim T As New ToolTip With {.ToolTipIcon = Icons(Math.Min(i, Icons.Length - 1)), .ToolTipTitle = Ctrls(i).Text}
            T.SetToolTip(Ctrls(i), Texts(i))
        Next
    End Sub

    ''' <summary>Menu items that do not fit go to the overflow button.</summary>
    Public Sub MyOverFlowMenuStrip(Menu As MenuStrip)
        Menu.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow
        Menu.CanOverflow = True
        For Each It As ToolStripItem In Menu.Items
            If It.Alignment = ToolStripItemAlignment.Left Then It.Overflow = ToolStripItemOverflow.AsNeeded
        Next
    End Sub

    ''' <summary>KeyPress filter of decimal numbers: digits, one point, a leading minus, control keys.</summary>
    Public Sub DoubleInput(e As KeyPressEventArgs, Sender As Object)
        Dim Text As String = NullOK(Sender.Text)
        Dim Sel As Integer = If(TypeOf Sender Is TextBoxBase, CType(Sender, TextBoxBase).SelectionStart, Text.Length)
        ' The selected text is replaced by the key, so only the rest counts.
        If TypeOf Sender Is TextBoxBase Then Text = Text.Remove(Math.Min(Sel, Text.Length), Math.Min(CType(Sender, TextBoxBase).SelectionLength, Math.Max(Text.Length - Sel, 0)))
        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Exit Sub
        If e.KeyChar = "."c AndAlso Not Text.Contains(".") Then Exit Sub
        If e.KeyChar = "-"c AndAlso Sel = 0 AndAlso Not Text.Contains("-") Then Exit Sub
        e.Handled = True
    End Sub

    ''' <summary>KeyPress filter of digits and control keys.</summary>
    Public Sub IntegerInput(e As KeyPressEventArgs, Sender As Object)
        If Not (Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar)) Then e.Handled = True
    End Sub

    ''' <summary>True, with a message and the focus, when Box is empty or SELECT FLD FROM TBL WHERE ... finds nothing.</summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function InvalidTextBoxDatabase(Box As TextBox, Caption As Object, TBL As String, FLD As String, ParamArray WHERE() As Object) As Boolean
        If Box.Text.Trim <> "" AndAlso GetTable(TBL, FLD, Nothing, Unwrap(WHERE), Nothing, Nothing).Rows.Count > 0 Then Return False
        Loading_Message(MSG_TYPE.INVALID, MSG_KEY.Invalid, Caption)
        Box.Focus()
        Return True
    End Function

    ''' <summary>True, with a message and the focus, when the text of Box is not one of its items.</summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function InvalidComboBox(Box As ComboBox, Caption As Object) As Boolean
        If Box.FindStringExact(Box.Text) >= 0 Then Return False
        Loading_Message(MSG_TYPE.INVALID, MSG_KEY.Invalid, Caption)
        Box.Focus()
        Return True
    End Function

    ''' <summary>
    ''' True, with a message, when the detail grid has no line, or (Op) a line whose quantity
    ''' column ("Quantity", "Qty" or column 4) is not above 0 (Greater) or is 0 (Equal).
    ''' </summary>
    Public Function InvalidLineNumber(Grid As DataGridView, Optional Op As MyOperator = MyOperator.None) As Boolean
        Dim Rows = Grid.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).ToList
        If Rows.Count = 0 Then
            Loading_Message(MSG_TYPE.WARN, MSG_KEY.EmptyRow, "Detail line")
            Return True
        End If
        If Op = MyOperator.None Then Return False
        Dim Col As DataGridViewColumn = Grid.Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(C) {"quantity", "qty"}.Contains(C.HeaderText.Trim.ToLower))
        Dim Index As Integer = If(Col Is Nothing, Math.Min(4, Grid.ColumnCount - 1), Col.Index)
        Dim Bad As DataGridViewRow = Rows.FirstOrDefault(Function(R) If(Op = MyOperator.Equal, ToDouble(R.Cells(Index).Value) = 0, ToDouble(R.Cells(Index).Value) <= 0))
        If Bad Is Nothing Then Return False
        Loading_Message(MSG_TYPE.WARN, MSG_KEY.ZERO_AMOUNT, Grid.Columns(Index).HeaderText)
        Grid.CurrentCell = Bad.Cells(Index)
        Return True
    End Function
#End Region

#Region "Grids"
    ''' <summary>
    ''' Unbound columns named and captioned Headers, sized in proportion to Widths; the columns
    ''' named in SpecialCols take the kind of the same place in Types (check box or date).
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Sub GridHeader(Grid As DataGridView, Headers As String(), Widths As Integer(), Optional SpecialCols As String() = Nothing, Optional Types As ColumnType() = Nothing, Optional Unused As Object = Nothing)
        Grid.Columns.Clear()
        For i As Integer = 0 To Headers.Length - 1
            Dim Kind As Integer = If(SpecialCols Is Nothing, -1, Array.IndexOf(SpecialCols, Headers(i)))
            Dim Col As DataGridViewColumn
            If Kind >= 0 AndAlso Types IsNot Nothing AndAlso Kind < Types.Length AndAlso Types(Kind) = ColumnType.CheckBox Then
                Col = New DataGridViewCheckBoxColumn
            Else
                Col = New DataGridViewTextBoxColumn
                If Kind >= 0 AndAlso Types IsNot Nothing AndAlso Kind < Types.Length AndAlso Types(Kind) = ColumnType.DateType Then Col.DefaultCellStyle.Format = "dd-MMM-yyyy"
            End If
            Col.Name = Headers(i)
            Col.HeaderText = Headers(i)
            If Widths IsNot Nothing AndAlso i < Widths.Length Then
                Col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Col.FillWeight = Math.Max(Widths(i), 1)
            End If
            Grid.Columns.Add(Col)
        Next
    End Sub

    ''' <summary>Sets ReadOnly on the columns named (flat or in one array).</summary>
    Public Sub GridCellReadOnly([ReadOnly] As Boolean, Grid As Object, ParamArray Columns() As Object)
        For Each C As Object In Flatten(Columns)
            Grid.Columns(C).ReadOnly = [ReadOnly]
        Next
    End Sub

    ''' <summary>Adds the values of Row as a grid row.</summary>
    Public Sub Load_DataGridView(Grid As DataGridView, Row As DataRow)
        Grid.Rows.Add(Row.ItemArray)
    End Sub

    ''' <summary>
    ''' Rebuilds the columns of Grid from dorvolio_sys_grid for the document ModuleCode and its type
    ''' TypeName (rows of type "" serve a type without rows of its own): name, caption, width,
    ''' visibility, read-only, check box, number format and lookup button.
    ''' </summary>
    Public Sub GridProperty(ModuleCode As String, TypeName As String, Grid As Object)
        Dim Dt As DataTable = GetTable("dorvolio_sys_grid", "var_type, var_name, var_header, int_width, tin_visible, tin_readonly, var_coltype, var_format, tin_button", "int_order",
                                       New Object() {"var_modid", "=", ModuleCode, "AND", "var_type", "IN", New String() {TypeName, ""}}, Nothing, Nothing)
        Dim Typed = Dt.Rows.Cast(Of DataRow).Where(Function(R) NullOK(R("var_type")) <> "").ToList
        Dim G As DataGridView = CType(Grid, DataGridView)
        ' Mono drops the columns before the rows, and the current cell leaving with the rows (hiding the
        ' lookup button) then paints the grid without columns: the current cell leaves first.
        If G.IsCurrentCellInEditMode Then G.CancelEdit()
        G.CurrentCell = Nothing
        G.Columns.Clear()
        Dim Buttons As New List(Of Integer), Doubles As New List(Of Integer), DoubleFormats As New List(Of String), Ints As New List(Of Integer), IntFormats As New List(Of String)
        For Each R As DataRow In If(Typed.Count > 0, Typed, Dt.Rows.Cast(Of DataRow).ToList)
            Dim Col As DataGridViewColumn = If(NullOK(R("var_coltype")).ToUpper = "CHECK", CType(New DataGridViewCheckBoxColumn, DataGridViewColumn), New DataGridViewTextBoxColumn)
            Col.Name = NullOK(R("var_name"))
            Col.HeaderText = NullOK(R("var_header"))
            Col.Width = Math.Max(ToInt(R("int_width")), 5)
            Col.Visible = ToBoolean(R("tin_visible"))
            Col.ReadOnly = ToBoolean(R("tin_readonly"))
            Col.SortMode = DataGridViewColumnSortMode.NotSortable
            If NullOK(R("var_coltype")).ToUpper = "DOUBLE" Then Col.CellTemplate = New DoubleCell
            Dim Index As Integer = G.Columns.Add(Col)
            Dim Fmt As String = NullOK(R("var_format"))
            Select Case NullOK(R("var_coltype")).ToUpper
                Case "DOUBLE" : Doubles.Add(Index) : DoubleFormats.Add(Fmt)
                Case "INTEGER" : Ints.Add(Index) : IntFormats.Add(If(Fmt = "", "N0", Fmt))
            End Select
            If ToBoolean(R("tin_button")) Then Buttons.Add(Index)
        Next
        If TypeOf Grid Is CustomDataGridView Then
            With CType(Grid, CustomDataGridView)
                .ShowButtonIndex = Buttons.ToArray
                .IsNumberDoubleIndex = Doubles.ToArray
                .IsNumberDoubleFormatIndex = DoubleFormats.ToArray
                .IsNumberIntegerIndex = Ints.ToArray
                .IsNumberIntegerFormatIndex = IntFormats.ToArray
            End With
        End If
    End Sub

    ''' <summary>
    ''' A cell of a DOUBLE column keeps a whole number written into it as a Double: Mono parses the
    ''' typed text as the type of the value the cell holds, so 4.5 typed over a picked 0 was refused;
    ''' and an emptied cell takes the style's null value, as in .NET, where Mono refused the "".
    ''' </summary>
    Private Class DoubleCell
        Inherits DataGridViewTextBoxCell
        Protected Overrides Function SetValue(rowIndex As Integer, value As Object) As Boolean
            Return MyBase.SetValue(rowIndex, If(TypeOf value Is Integer, CDbl(value), value))
        End Function
        Public Overrides Function ParseFormattedValue(formattedValue As Object, cellStyle As DataGridViewCellStyle, formattedValueTypeConverter As ComponentModel.TypeConverter, valueTypeConverter As ComponentModel.TypeConverter) As Object
            If "".Equals(formattedValue) Then Return cellStyle.DataSourceNullValue
            Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
        End Function
    End Class

    ''' <summary>The procedure, var_column text and values of each grid's last load by Pagination_GridView.</summary>
    Private ReadOnly GridPaging As New Runtime.CompilerServices.ConditionalWeakTable(Of DataGridView, Object())

    ''' <summary>
    ''' Pages the master list: runs Pro_ProcedureName with Pro_Param as P1, P2, ... (after
    ''' var_column = Pro_ColumnName when set) and shows one page of 100 rows in Grid. Mode 2 shows
    ''' page 1, 3 page Page (1 when 0), 4 the last page; PageBox gets the page, PageLabel "of N".
    ''' </summary>
    Public Sub Pagination_GridView(Grid As DataGridView, PageBox As ToolStripTextBox, PageLabel As ToolStripMenuItem, Mode As Integer, Optional Page As Integer = 0)
        Const PageSize As Integer = 100
        ' The procedure and values are shared by every list window, so a page move after another
        ' window has loaded takes back the ones of this grid's own load.
        Dim Own As Object() = Nothing
        If Mode = 2 Then
            GridPaging.Remove(Grid)
            GridPaging.Add(Grid, {Pro_ProcedureName, Pro_ColumnName, Param.ToList})
        ElseIf GridPaging.TryGetValue(Grid, Own) AndAlso Own(0) <> Pro_ProcedureName Then
            Pro_ProcedureName = Own(0) : Param = CType(Own(2), List(Of Object)).ToList : Pro_ColumnName = Own(1)
        End If
        Dim Args As New List(Of Object)
        If Pro_ColumnName <> "" Then Args.AddRange({"var_column", Pro_ColumnName})
        For i As Integer = 0 To Param.Count - 1
            Args.AddRange({"P" & (i + 1), Param(i)})
        Next
        Dim Dt As DataTable = GetProcedure(Pro_ProcedureName, Args.ToArray).Tables(0)
        Dim Pages As Integer = Math.Max(1, CInt(Math.Ceiling(Dt.Rows.Count / PageSize)))
        Select Case Mode
            Case 4 : Page = Pages
            Case 3 : Page = Math.Min(Math.Max(Page, 1), Pages)
            Case Else : Page = 1
        End Select
        Grid.Rows.Clear()
        For Each R As DataRow In Dt.Rows.Cast(Of DataRow).Skip((Page - 1) * PageSize).Take(PageSize)
            ' The row is filled before it joins the grid, so loading raises no CellValueChanged.
            Dim Row As DataGridViewRow = CType(Grid.RowTemplate.Clone, DataGridViewRow)
            Row.CreateCells(Grid, R.ItemArray.Take(Grid.ColumnCount).ToArray)
            Grid.Rows.Add(Row)
        Next
        PageBox.Text = Page.ToString
        PageLabel.Text = "of " & Pages
    End Sub

    ''' <summary>Adds to Grid's context menu a check item Text that shows or hides column Header.</summary>
    Public Sub LoadGridColumnList(Name As Object, Header As Object, Tag As Object, Text As Object, Visible As Boolean, [ReadOnly] As Object, Optional X As Object = Nothing, Optional Y As Boolean = False, Optional Grid As DataGridView = Nothing)
        If Grid Is Nothing Then Exit Sub
        If Grid.ContextMenuStrip Is Nothing Then Grid.ContextMenuStrip = New ContextMenuStrip
        Dim Item As New ToolStripMenuItem(NullOK(Text)) With {.Name = NullOK(Name), .Tag = Tag, .CheckOnClick = True, .Checked = Visible}
        AddHandler Item.CheckedChanged, Sub() Grid.Columns(NullOK(Header)).Visible = Item.Checked
        Grid.ContextMenuStrip.Items.Add(Item)
    End Sub

    ''' <summary>The numeric keypad of the POS touch keyboard.</summary>
    Public Function NumberKeyboard() As DevComponents.DotNetBar.Keyboard.Keyboard
        Dim K As New DevComponents.DotNetBar.Keyboard.Keyboard
        K.Rows.Add({"7", "8", "9", DevComponents.DotNetBar.Keyboard.Keyboard.BackKey})
        K.Rows.Add({"4", "5", "6", "-"})
        K.Rows.Add({"1", "2", "3", DevComponents.DotNetBar.Keyboard.Keyboard.EnterKey})
        K.Rows.Add({"0", "00", "."})
        Return K
    End Function

    Public Function LoadCheckBoxs(ID As Object, Caption As Object, Top As Integer) As Control
        Return New CheckBox With {.Name = "K_" & NullOK(ID), .Tag = ID, .Text = NullOK(Caption), .Top = Top, .Left = 10, .AutoSize = True}
    End Function

    Public Function LoadRadioboxs(ID As Object, Caption As Object, Top As Integer) As Control
        Return New RadioButton With {.Name = "R_" & NullOK(ID), .Tag = ID, .Text = NullOK(Caption), .Top = Top, .Left = 10, .AutoSize = True}
    End Function

    Public Function LoadTreeView(ID As Object, Caption As String) As Control
        Return New TreeView With {.Name = "TV_" & NullOK(ID), .Tag = ID, .Text = Caption, .Dock = DockStyle.Fill}
    End Function
#End Region

#Region "System lists and settings"
    ''' <summary>Fills each box with the items of its list in dorvolio_sys_type (by int_sortor); ModuleID names the caller.</summary>
    Public Sub LoadSysType(ModuleID As String, Boxes As ComboBox(), Keys As Object)
        Dim K() As String = If(TypeOf Keys Is String, {CStr(Keys)}, CType(Keys, IEnumerable).Cast(Of Object).Select(Function(X) NullOK(X)).ToArray)
        For i As Integer = 0 To Boxes.Length - 1
            Boxes(i).Items.Clear()
            For Each R As DataRow In GetTable("dorvolio_sys_type", "var_name", "int_sortor", {"var_id", "=", K(i)}, Nothing, Nothing).Rows
                Boxes(i).Items.Add(NullOK(R(0)))
            Next
            If Boxes(i).Items.Count > 0 Then Boxes(i).SelectedIndex = 0
        Next
    End Sub

    ''' <summary>The two dates of the range named in Range (a DATE_RANGE item); "All" leaves them.</summary>
    Public Sub LoadSysDateRange(Range As ComboBox, DateFrom As DateTimePicker, DateTo As DateTimePicker)
        Dim D As Date = Today, F1 As Date, T1 As Date
        Dim Monday As Date = D.AddDays(-((CInt(D.DayOfWeek) + 6) Mod 7))
        Select Case Range.Text.Trim.ToLower
            Case "today" : F1 = D : T1 = D
            Case "yesterday" : F1 = D.AddDays(-1) : T1 = F1
            Case "this week" : F1 = Monday : T1 = Monday.AddDays(6)
            Case "last week" : F1 = Monday.AddDays(-7) : T1 = Monday.AddDays(-1)
            Case "this month" : F1 = New Date(D.Year, D.Month, 1) : T1 = F1.AddMonths(1).AddDays(-1)
            Case "last month" : F1 = New Date(D.Year, D.Month, 1).AddMonths(-1) : T1 = F1.AddMonths(1).AddDays(-1)
            Case "this quarter" : F1 = New Date(D.Year, ((D.Month - 1) \ 3) * 3 + 1, 1) : T1 = F1.AddMonths(3).AddDays(-1)
            Case "last quarter" : F1 = New Date(D.Year, ((D.Month - 1) \ 3) * 3 + 1, 1).AddMonths(-3) : T1 = F1.AddMonths(3).AddDays(-1)
            Case "this year" : F1 = New Date(D.Year, 1, 1) : T1 = New Date(D.Year, 12, 31)
            Case "last year" : F1 = New Date(D.Year - 1, 1, 1) : T1 = New Date(D.Year - 1, 12, 31)
            Case Else : Exit Sub
        End Select
        DateFrom.Value = F1
        DateTo.Value = T1
    End Sub

    Public Function SysConfig(ID As String) As String
        Dim Dt As DataTable = GetTable("dorvolio_sys_config", "var_name", Nothing, {"var_id", "=", ID}, Nothing, Nothing)
        Return If(Dt.Rows.Count = 0, "", NullOK(Dt.Rows(0)(0)))
    End Function

    ''' <summary>True when ClassID must be checked: it is filled, or the setting CLASS makes the class required.</summary>
    Public Function SysClass(ClassID As String) As Boolean
        Return NullOK(ClassID).Trim <> "" OrElse ToBoolean(SysConfig("CLASS"))
    End Function

    ''' <summary>True when saving must check for negative stock (STOCK_NEGATIVE does not allow issuing short).</summary>
    Public Function SysNegative() As Boolean
        Return Not ToBoolean(SysConfig("STOCK_NEGATIVE"))
    End Function

    ''' <summary>
    ''' True, with the list of items, when Action ("SAVE", "POST", "REPOST", "DELETEPOST") on document
    ''' DocID of ModuleCode would take stock below zero, as DORVOLIO_PRO_SYS_NEGATIVE reports
    ''' (T0: item, location, quantity short).
    ''' </summary>
    Public Function SysNegativeMsg(ModuleCode As String, DocID As String, Action As String) As Boolean
        Dim Dt As DataTable = GetProcedure("DORVOLIO_PRO_SYS_NEGATIVE", "P1", ModuleCode, "P2", DocID, "P3", Action).Tables(0)
        If Dt.Rows.Count = 0 Then Return False
        Dim Lines = Dt.Rows.Cast(Of DataRow).Select(Function(R) String.Join("  ", R.ItemArray.Select(Function(V) NullOK(V))))
        MsgBox("Stock would go below zero:" & vbNewLine & String.Join(vbNewLine, Lines), MsgBoxStyle.Exclamation, AppMsg)
        Return True
    End Function

    ''' <summary>True, with a message, when DocDate falls in a locked period of dorvolio_sys_lock.</summary>
    Public Function SysLockPeriod(DocName As String, DocID As String, DocDate As Date) As Boolean
        If GetTable("dorvolio_sys_lock", "1", Nothing, {"tin_lock", "=", 1, "AND", "dat_start", "<=", DocDate.Date, "AND", "dat_end", ">=", DocDate.Date}, Nothing, Nothing).Rows.Count = 0 Then Return False
        MsgBox("The " & DocName & " " & DocID & " is dated " & DocDate.ToString("dd-MMM-yyyy") & ", in a locked period.", MsgBoxStyle.Exclamation, AppMsg)
        Return True
    End Function

    ''' <summary>DocDate plus the net due days of payment term TermID (DocDate when the term is unknown).</summary>
    Public Function SysDueDate(TermID As String, DocDate As Date) As Date
        Dim Dt As DataTable = GetTable("dorvolio_mt_pmt_term", "int_daydue", Nothing, {"var_id", "=", TermID}, Nothing, Nothing)
        Return If(Dt.Rows.Count = 0, DocDate, DocDate.AddDays(ToInt(Dt.Rows(0)(0))))
    End Function

    ''' <summary>
    ''' True, with a message, when master record ID of ModuleID is referenced by one of the
    ''' table columns that dorvolio_sys_in_used lists for it.
    ''' </summary>
    Public Function SysInUsed(ModuleID As String, ID As String) As Boolean
        For Each R As DataRow In GetTable("dorvolio_sys_in_used", "var_table, var_column", Nothing, {"var_modid", "=", ModuleID}, Nothing, Nothing).Rows
            If GetTable(NullOK(R(0)), "1", Nothing, {NullOK(R(1)), "=", ID}, Nothing, Nothing).Rows.Count > 0 Then
                MsgBox("'" & ID & "' is in use (" & NullOK(R(0)) & ") and cannot be deleted or made inactive.", MsgBoxStyle.Exclamation, AppMsg)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' True, with a message, when one of the accounts in QuotedIDs (a list such as 'A','B') has a
    ''' currency other than Currency while the setting MULTI_CURRENCY is off.
    ''' </summary>
    Public Function MyDisallowMultiCurrency(Kind As Enum_People, Currency As String, QuotedIDs As String) As Boolean
        If ToBoolean(SysConfig("MULTI_CURRENCY")) OrElse NullOK(QuotedIDs).Trim = "" Then Return False
        Dim Dt As DataTable = Query("SELECT var_id, var_cur FROM dorvolio_mt_acc WHERE var_id IN (" & QuotedIDs & ") AND COALESCE(var_cur, '') NOT IN ('', @cur)",
                                    New List(Of MySql.Data.MySqlClient.MySqlParameter) From {New MySql.Data.MySqlClient.MySqlParameter("@cur", Currency)}).Tables(0)
        If Dt.Rows.Count = 0 Then Return False
        MsgBox("The " & Kind.ToString.ToLower & " account " & NullOK(Dt.Rows(0)(0)) & " is in " & NullOK(Dt.Rows(0)(1)) & ", not in " & Currency & "." & vbNewLine & "Multi-currency is not allowed.", MsgBoxStyle.Exclamation, AppMsg)
        Return True
    End Function

    ''' <summary>True when ReportID is among the ";"-separated licensed ids left in Decoded once ServerKey is removed.</summary>
    Public Function Check_Substring(Decoded As String, ReportID As Object, ServerKey As String) As Boolean
        Dim Ids As String = NullOK(Decoded)
        If NullOK(ServerKey) <> "" Then Ids = Ids.Replace(ServerKey, "")
        Return Ids.Split(";"c, ","c).Select(Function(X) X.Trim).Contains(NullOK(ReportID).Trim)
    End Function
#End Region

End Module
