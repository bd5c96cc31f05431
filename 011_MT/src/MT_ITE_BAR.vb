' Lets the user list items in a grid, each with a copy count, and turns that list into barcode
' labels, either as a report or sent straight to a label printer. Preview expands the grid into
' one row per copy through dgtodt and gives each row a sheet row and column. It then replaces the
' contents of dorvolio_sys_tem_barcode with those rows through the insert-only adapter and opens
' the report file for the chosen format. Print uses the same expansion, or dgtodt1 and dgtodt2 for
' the other formats, and lays labels out two across per line. Item, unit, price code and currency
' cells are filled from a modal dialog (F5 or the cell button) or from an embedded list opened
' with F12; the CTRL field remembers which list is open until a pick reaches DoubleClick_KeyPress,
' and a picked unit, price code or currency refreshes the price through GET_ITEM_PRICE.
Imports CustomClass
Public Class MT_ITE_BAR
    Dim dtItem As DataTable
    ''' <summary>
    ''' Holds the insert command that Preview's Update uses. InitializeAdapter builds it once, from
    ''' the constructor, and sets no select, update or delete command. Update can therefore only
    ''' handle rows in the Added state, which is why InitializeRowColumn marks every row as added.
    ''' </summary>
    Dim DALocation As MySql.Data.MySqlClient.MySqlDataAdapter
    Sub New()
        InitializeComponent()
        ' Column positions here are what the index arrays below refer to: 0 Item ID, 4 Uom ID, 5
        ' Price Code, 6 Currency, 7 Price, 8 Stock, 9 Number of Copies. The second array gives one
        ' width per header, ten entries for ten columns.
        GridHeader(DGV, {"Item ID", "Item Name", "Barcode", "Item Code", "Uom ID", "Price Code", "Currency", "Price", "Stock", "Number of Copies"}, _
                     {10, 20, 10, 10, 10, 10, 10, 10, 10, 20})
        ' Only the looked-up fields are locked. Item ID, Uom ID, Price Code, Currency and Number
        ' of Copies stay editable, so they can be typed or filled by a lookup.
        GridCellReadOnly(True, DGV, {"Item Name", "Barcode", "Item Code", "Price", "Stock"})
        ' Index 9 (Number of Copies) is treated as a whole number with N0 format. The format array
        ' pairs with the index array by position.
        DGV.IsNumberIntegerIndex = New Integer() {9}
        DGV.IsNumberIntegerFormatIndex = New String() {"N0"}
        ' Indexes 7 and 8 (Price, Stock) both get N2, again paired by position, so the index array
        ' and the format array must stay the same length.
        DGV.IsNumberDoubleIndex = New Integer() {7, 8}
        DGV.IsNumberDoubleFormatIndex = New String() {"N2", "N2"}
        ' Cell buttons appear on Item ID, Uom ID, Price Code and Currency, the same four names
        ' that ButtonInGrid_Click and OnKeyDownCell switch on through a control's Tag.
        DGV.ShowButtonIndex = New Integer() {0, 4, 5, 6}
        ' Storing the grid's button in a WithEvents field is what connects its clicks to
        ' ButtonInGrid_Click. It also lets F5 in OnKeyDownCell call PerformClick on it.
        BTN_GRID = DGV.att_Button
        ' Must run before Preview, which calls DALocation.Update. If building the adapter throws,
        ' the error is only shown, and DALocation may be left without its insert command.
        InitializeAdapter()
    End Sub
    ''' <summary>
    ''' Builds a parameterized INSERT whose values come from each DataRow by SourceColumn. The
    ''' column names made in dgtodt (R, C, ItemID, ItemName, Price, Barcode, ItemCode, UOMID,
    ''' ItemNameKH, generatebarcodeby, ItemGroupID) must keep matching the names set here.
    ''' </summary>
    Private Sub InitializeAdapter()
        Try
            ' Create new MySqlDataAdapter
            DALocation = New MySql.Data.MySqlClient.MySqlDataAdapter

            ' Create new MySqlCommand for INSERT statement
            With DALocation
                .InsertCommand = New MySql.Data.MySqlClient.MySqlCommand

                ' Set connection to command for Insert
                .InsertCommand.Connection = New MySql.Data.MySqlClient.MySqlConnection(ConString)

                ' Set the INSERT statement
                .InsertCommand.CommandText = _
                    "INSERT INTO dorvolio_sys_tem_barcode (r,c,itemid,itemname,price,Barcode,ItemCode,UomID,ItemNameKH,generatebarcodeby,ItemGroupID) " & _
                    "VALUES (@r,@c,@itemid,@itemname,@price,@Barcode,@ItemCode,@UomID,@ItemNameKH,@generatebarcodeby,@ItemGroupID)"

                ' Define INSERT parameters
                .InsertCommand.Parameters.Add("@r", MySql.Data.MySqlClient.MySqlDbType.Int32)
                ' R and C are the sheet row and column that InitializeRowColumn fills in before
                ' the rows are sent.
                .InsertCommand.Parameters("@r").SourceColumn = "R"

                .InsertCommand.Parameters.Add("@c", MySql.Data.MySqlClient.MySqlDbType.Int32)
                .InsertCommand.Parameters("@c").SourceColumn = "C"

                .InsertCommand.Parameters.Add("@itemid", MySql.Data.MySqlClient.MySqlDbType.VarChar)
                .InsertCommand.Parameters("@itemid").SourceColumn = "ItemID"

                .InsertCommand.Parameters.Add("@itemname", MySql.Data.MySqlClient.MySqlDbType.VarChar)
                .InsertCommand.Parameters("@itemname").SourceColumn = "ItemName"

                .InsertCommand.Parameters.Add("@price", MySql.Data.MySqlClient.MySqlDbType.Double)
                .InsertCommand.Parameters("@price").SourceColumn = "Price"

                .InsertCommand.Parameters.Add("@Barcode", MySql.Data.MySqlClient.MySqlDbType.VarChar)
                .InsertCommand.Parameters("@Barcode").SourceColumn = "Barcode"

                .InsertCommand.Parameters.Add("@ItemCode", MySql.Data.MySqlClient.MySqlDbType.VarChar)
                .InsertCommand.Parameters("@ItemCode").SourceColumn = "ItemCode"

                .InsertCommand.Parameters.Add("@UomID", MySql.Data.MySqlClient.MySqlDbType.VarChar)
                .InsertCommand.Parameters("@UomID").SourceColumn = "UomID"

                .InsertCommand.Parameters.Add("@ItemNameKH", MySql.Data.MySqlClient.MySqlDbType.VarChar)
                .InsertCommand.Parameters("@ItemNameKH").SourceColumn = "ItemNameKH"

                .InsertCommand.Parameters.Add("@generatebarcodeby", MySql.Data.MySqlClient.MySqlDbType.VarChar)
                .InsertCommand.Parameters("@generatebarcodeby").SourceColumn = "generatebarcodeby"

                .InsertCommand.Parameters.Add("@ItemGroupID", MySql.Data.MySqlClient.MySqlDbType.VarChar)
                .InsertCommand.Parameters("@ItemGroupID").SourceColumn = "ItemGroupID"
            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgError, MSG_KEY.LoadingMSG, ex.Message)
        End Try
    End Sub
#Region "Function"
    ''' <summary>
    ''' Opens the report file named by RepPath from the application's File\RPT folder as an MDI
    ''' child, passing the default values and the values built by MyParamValue. Example:
    ''' "M003D009_M2" becomes StartupPath\File\RPT\M003D009_M2.RPT.
    ''' </summary>
    Private Sub ViewReport(ByVal RepPath As String)
        Try
            RepPath = Application.StartupPath & "\File\RPT\" & RepPath & ".RPT"
            If FileExists(RepPath) = True Then
                Dim frm = New Rep1.CrystalView
                With frm
                    .MdiParent = F
                    .Text = "Generate Item Barcode"
                    .Name = "Generate Item Barcode"
                    .Tag = "Generate Item Barcode"
                    .RepPath = RepPath

                    ' ValueDefault and Value are separate lists. ValueDefault gets these five
                    ' identical entries for every report, while Value receives the per-row results
                    ' of MyParamValue below.
                    .ValueDefault.Add("FORM")
                    .ValueDefault.Add("FORM")
                    .ValueDefault.Add("FORM")
                    .ValueDefault.Add("FORM")
                    .ValueDefault.Add("FORM")

                    'Get Parameter Value
                    Dim MyValue As ArrayList = MyParamValue("M003D009")
                    ' MyParamValue returns Nothing only after it has shown its own error, so
                    ' leaving here ends the preview quietly without showing the report form.
                    If MyValue Is Nothing Then Exit Sub
                    For Each ParamValue As Object In MyValue
                        .Value.Add(ParamValue)
                    Next
                    F.AddToOpenWindows(.Name, .Tag, .Text)
                    .BringToFront()
                    .Show()
                    .CRV.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None
                End With
            Else
                ' Reached when the report file is not found. Preview has already refilled
                ' dorvolio_sys_tem_barcode before calling this, so the inserted rows remain either
                ' way.
                MsgBox("File not found.", MsgBoxStyle.Exclamation, AppMsg)
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgError, MSG_KEY.LoadingMSG, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the report's parameter values from the dorvolio_sys_dialog_con rows for P1, in int_line
    ''' order. The prefix before the first "_" in var_name sets what is added: D adds three blanks;
    ''' C adds the Generate By text for "C_Generate By", otherwise a blank; T adds one blank, or two
    ''' when tin_to is set; K adds the Show Price state. Other prefixes add nothing. Any error
    ''' is reported and returns Nothing.
    ''' </summary>
    Public Function MyParamValue(ByVal P1 As String) As ArrayList
        Try
            Dim ar As New ArrayList
            Dim _str_() As String
            Dim _all As Boolean
            Dim _line As Integer
            Dim _to As Boolean
            ' Rows come back sorted by int_line. That order decides the position of every value in
            ' the returned list, because each row appends its values at the end.
            Dim _data As DataTable = GetTable("dorvolio_sys_dialog_con", "var_name, var_value, tin_to, tin_all, int_line", "int_line", New Object() {"var_id", "=", P1})
            For Each row As DataRow In _data.Rows
                ' Only the text before the first underscore picks the case below. For "C_Generate
                ' By" the split gives "C" and "Generate By".
                _str_ = row("var_name").ToString.Split("_"c)
                _line = CInt(row("int_line"))
                _to = CBool(row("tin_to"))
                _all = CBool(row("tin_all"))
                ' A name with no underscore is compared whole. "D" alone therefore still adds
                ' three blanks, while "DX" matches no case and adds nothing.
                Select Case _str_(0)
                    Case "D"
                        ar.Add("")
                        ar.Add("")
                        ar.Add("")
                    Case "C"
                        ' The full name is compared, so only exactly "C_Generate By" takes the
                        ' selected text from C_G. Preview has already refused to continue without
                        ' a C_G selection, so SelectedItem is set here.
                        If row("var_name").ToString = "C_Generate By" Then
                            ar.Add(C_G.SelectedItem.ToString)
                        Else
                            ar.Add("")
                        End If
                    Case "T"
                        ar.Add("")
                        ' When tin_to is true the row takes two slots in the list instead of one,
                        ' which shifts every later value by one more position.
                        If _to Then
                            ar.Add("")
                        End If
                    Case "K"
                        ' Converting the Boolean through Int32 gives "1" when K_SP is checked and
                        ' "0" when it is not.
                        ar.Add(Convert.ToInt32(Me.K_SP.Checked).ToString)
                End Select
            Next
            Return ar
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgError, MSG_KEY.LoadingMSG, ex.Message)
            Return Nothing
        End Try
    End Function
#End Region
#Region "ToolStrip Menu"
    ''' <summary>
    ''' One handler serves the New, Preview, Print and Close menu items and chooses the action by
    ''' comparing sender with each item.
    ''' </summary>
    Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MS_CLOSE.Click, M_NEW.Click, M_PRE.Click, M_PRINT.Click
        If sender Is M_NEW Then
            ' New empties the grid and both selections. Setting C_F to -1 also raises
            ' C_F_SelectedIndexChanged, which clears lblDes as well whenever the index actually
            ' changes.
            DGV.Rows.Clear()
            C_F.SelectedIndex = -1
            C_G.SelectedIndex = -1
            lblDes.Text = ""
        ElseIf sender Is M_PRE Then
            Preview()
        ElseIf sender Is M_PRINT Then
            Print()
        ElseIf sender Is MS_CLOSE Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Only FORMAT_01 to FORMAT_05 are handled; other formats do nothing here. Each grid line is
    ''' expanded to one row per copy, given a sheet slot, written to dorvolio_sys_tem_barcode, and then
    ''' the matching report is opened.
    ''' </summary>
    Private Sub Preview()
        Try
            ' Commits any cell still being edited, so dgtodt reads the typed value rather than the
            ' last committed one.
            DGV.EndEdit()
            ' Both checks are needed because the selected items are read through ToString just
            ' below, and reading them with no selection would throw.
            If Me.C_F.SelectedIndex < 0 Then
                MsgBox("Invalid barcode format!", MsgBoxStyle.Exclamation)
                Me.C_F.Focus()
                Exit Sub
            End If
            If Me.C_G.SelectedIndex < 0 Then
                MsgBox("Invalid Generate Type!", MsgBoxStyle.Exclamation)
                Me.C_G.Focus()
                Exit Sub
            End If
            Dim formatBarcode As String = Me.C_F.SelectedItem.ToString
            Dim _validate As Boolean = Me.K_SP.Checked
            Dim _generate As String = Me.C_G.SelectedItem.ToString
            Select Case formatBarcode
                Case "FORMAT_01"
                    Dim dt As DataTable = Me.dgtodt
                    ' Formats 01 and 03 place 4 labels per sheet row, 02 and 04 place 2, and 05
                    ' places 5. The branches differ only in this count and the report name.
                    dt = InitializeRowColumn(dt, 4)
                    ' The table is emptied before Update, so afterwards it holds only this run's
                    ' rows. If Update then fails, the table stays empty.
                    DeleteTable("dorvolio_sys_tem_barcode")
                    ' Every row is in the Added state after InitializeRowColumn, so Update sends
                    ' one INSERT per label copy.
                    DALocation.Update(dt)
                    ViewReport("M003D009_M1")
                Case "FORMAT_02"
                    Dim dt As DataTable = Me.dgtodt
                    dt = InitializeRowColumn(dt, 2)
                    DeleteTable("dorvolio_sys_tem_barcode")
                    DALocation.Update(dt)
                    ViewReport("M003D009_M2")
                Case "FORMAT_03"
                    Dim dt As DataTable = Me.dgtodt
                    dt = InitializeRowColumn(dt, 4)
                    DeleteTable("dorvolio_sys_tem_barcode")
                    DALocation.Update(dt)
                    ViewReport("M003D009_M3")
                Case "FORMAT_04"
                    Dim dt As DataTable = Me.dgtodt
                    dt = InitializeRowColumn(dt, 2)
                    DeleteTable("dorvolio_sys_tem_barcode")
                    DALocation.Update(dt)
                    ViewReport("M003D009_M4")
                Case "FORMAT_05"
                    Dim dt As DataTable = Me.dgtodt
                    dt = InitializeRowColumn(dt, 5)
                    DeleteTable("dorvolio_sys_tem_barcode")
                    DALocation.Update(dt)
                    ViewReport("M003D009_M5")
            End Select
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgError, MSG_KEY.LoadingMSG, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Gives each row a position on a sheet MaxCol labels wide. Columns run from 1 to MaxCol left
    ''' to right, then the row number, which starts at 0, moves on. Example with MaxCol 4 and six
    ''' rows: (0,1) (0,2) (0,3) (0,4) (1,1) (1,2).
    ''' </summary>
    Private Function InitializeRowColumn(ByVal dt As DataTable, ByVal MaxCol As Integer) As DataTable
        Dim RowNo As Integer = 0
        Dim ColNo As Integer = 1
        For Each row As DataRow In dt.Rows
            row.Item("R") = RowNo
            row.Item("C") = ColNo
            ' With MaxCol 1, every row gets column 1 and its own row number. Example: three rows
            ' become (0,1) (1,1) (2,1).
            If ColNo >= MaxCol Then
                ColNo = 1
                RowNo += 1
            Else
                ColNo += 1
            End If
        Next
        ' Rows made by Rows.Add are already Added, and SetAdded throws on any row that is not
        ' Unchanged. AcceptChanges first makes them all Unchanged, so the next line can mark each
        ' one Added again for the adapter.
        dt.AcceptChanges()
        dt.Rows.Cast(Of DataRow).ToList().ForEach(Sub(r1) r1.SetAdded())
        ' DataTable.Copy keeps row states, so the returned table still has every row Added.
        Return dt.Copy
    End Function
    ''' <summary>
    ''' Sends labels straight to a printer chosen in a print dialog. Only formats 02, 04 and 06 to
    ''' 09 are handled; 01, 03 and 05 do nothing here, and cancelling the dialog prints nothing.
    ''' </summary>
    Private Sub Print()
        Try
            DGV.EndEdit()
            If Me.C_F.SelectedIndex < 0 Then
                MsgBox("Invalid barcode format!", MsgBoxStyle.Exclamation)
                Me.C_F.Focus()
                Exit Sub
            End If
            If Me.C_G.SelectedIndex < 0 Then
                MsgBox("Invalid Generate Type!", MsgBoxStyle.Exclamation)
                Me.C_G.Focus()
                Exit Sub
            End If
            Dim formatBarcode As String = Me.C_F.SelectedItem.ToString
            Dim _validate As Boolean = Me.K_SP.Checked
            Dim _generate As String = Me.C_G.SelectedItem.ToString
            ' The dialog is created for every format but is shown only inside the handled
            ' branches.
            Dim PD As New PrintDialog
            Select Case formatBarcode
                Case "FORMAT_02"
                    If PD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        Dim dt As DataTable = Me.dgtodt
                        ' _generate is the C_G text that GetBarcode uses to choose the barcode
                        ' source. _validate decides whether prices are printed.
                        PrintBarcode_F2(_generate, PD.PrinterSettings.PrinterName, dt, _validate)
                    End If
                Case "FORMAT_04"
                    If PD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        Dim dt As DataTable = Me.dgtodt
                        PrintBarcode_F4(_generate, PD.PrinterSettings.PrinterName, dt, _validate)
                    End If
                ' Formats 06 to 09 hand the whole table and column positions to the label printer
                ' class created in each branch. IndexOf returns -1 for a name not in the table, so
                ' these names must match the ones dgtodt1 and dgtodt2 create.
                Case "FORMAT_06" 'Label 4 x 2.5 cm --> Honeywell Printer
                    If PD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        Dim Honeywell As New Honeywell_Printer.Honeywell
                        Dim dt As DataTable = Me.dgtodt1
                        Dim indexNumberOfcopies As Integer = dt.Columns.IndexOf("Number of copies")
                        Dim indexPrice As Integer = dt.Columns.IndexOf("Price")
                        Dim indexItemName As Integer = dt.Columns.IndexOf("ItemName")
                        Dim indexColBarcode As Integer = dt.Columns.IndexOf("ColBarcode")
                        ' Each copy is already its own row in dt, and the copy count column is
                        ' passed as well.
                        Honeywell.Print40x25(PD.PrinterSettings.PrinterName, dt, indexColBarcode, indexItemName, indexPrice, indexNumberOfcopies)
                    End If
                Case "FORMAT_07" 'Label 4 x 2.5 cm With Contact Name and Phone Number --> Honeywell Printer
                    If PD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        Dim Honeywell As New Honeywell_Printer.Honeywell
                        Dim dt As DataTable = Me.dgtodt1
                        Dim indexNumberOfcopies As Integer = dt.Columns.IndexOf("Number of copies")
                        Dim indexPhonenumber As Integer = dt.Columns.IndexOf("Tel")
                        Dim indexContactName As Integer = dt.Columns.IndexOf("ConName")
                        Dim indexColBarcode As Integer = dt.Columns.IndexOf("ColBarcode")
                        Honeywell.Print40x25_F1(PD.PrinterSettings.PrinterName, dt, indexColBarcode, indexContactName, indexPhonenumber, indexNumberOfcopies)
                    End If
                Case "FORMAT_08" 'Label 4 x 2 cm With Company Name --> Honeywell Printer
                    If PD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        Dim Honeywell As New Honeywell_Printer.Honeywell
                        Dim dt As DataTable = Me.dgtodt2
                        Dim indexNumberOfcopies As Integer = dt.Columns.IndexOf("Number of copies")
                        Dim indexPrice As Integer = dt.Columns.IndexOf("Price")
                        Dim indexItemName As Integer = dt.Columns.IndexOf("ItemName")
                        Dim indexColBarcode As Integer = dt.Columns.IndexOf("ColBarcode")
                        Dim ComPanyName As String = ""
                        ' Only the first row of dorvolio_mt_com is used, and COALESCE turns a null
                        ' name into an empty string. With no row at all, the name stays "".
                        Dim dtItems_ As DataTable = GetTable("dorvolio_mt_com C", "COALESCE(C.var_name2,'')")
                        If dtItems_.Rows.Count > 0 Then
                            ComPanyName = CStr(dtItems_(0)(0))
                        End If
                        Honeywell.Print40x20_F1(PD.PrinterSettings.PrinterName, ComPanyName, dt, indexColBarcode, indexItemName, indexPrice, indexNumberOfcopies)
                    End If
                Case "FORMAT_09" 'Label 4 x 2.5 cm With Company Name --> Honeywell Printer
                    If PD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        Dim Honeywell As New Honeywell_Printer.Honeywell
                        Dim dt As DataTable = Me.dgtodt2
                        Dim indexNumberOfcopies As Integer = dt.Columns.IndexOf("Number of copies")
                        Dim indexPrice As Integer = dt.Columns.IndexOf("Price")
                        Dim indexItemCode As Integer = dt.Columns.IndexOf("ItemCode")
                        Dim indexItemName As Integer = dt.Columns.IndexOf("ItemName")
                        Dim indexColBarcode As Integer = dt.Columns.IndexOf("ColBarcode")
                        Dim ComPanyName As String = ""
                        Dim dtItems_ As DataTable = GetTable("dorvolio_mt_com C", "COALESCE(C.var_name2,'')")
                        If dtItems_.Rows.Count > 0 Then
                            ComPanyName = CStr(dtItems_(0)(0))
                        End If
                        Honeywell.Print40x25_F2(PD.PrinterSettings.PrinterName, dt, ComPanyName, indexColBarcode, indexItemCode, indexItemName, indexPrice, indexNumberOfcopies)
                    End If
            End Select
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgError, MSG_KEY.LoadingMSG, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Expands the grid into one row per copy, in the layout the insert command expects. R and C
    ''' start at 0 and are set later by InitializeRowColumn. ItemNameKH and ItemGroupID are left
    ''' empty, and generatebarcodeby is always "Item ID". The local dtItem hides the class field of
    ''' the same name, which is not changed.
    ''' </summary>
    Private Function dgtodt() As DataTable
        Dim dtItem As New DataTable
        With dtItem
            .Columns.Add("R", GetType(Integer))
            .Columns.Add("C", GetType(Integer))
            .Columns.Add("ItemID", GetType(String))
            .Columns.Add("ItemName", GetType(String))
            .Columns.Add("ItemNameKH", GetType(String))
            .Columns.Add("UOMID", GetType(String))
            .Columns.Add("Barcode", GetType(String))
            .Columns.Add("ItemCode", GetType(String))
            .Columns.Add("Price", GetType(String))
            .Columns.Add("generatebarcodeby", GetType(String))
            .Columns.Add("ItemGroupID", GetType(String))
        End With
        ' The grid's placeholder new row is skipped, so a grid with no entered lines yields an
        ' empty table.
        DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(Dr As DataGridViewRow) (Not Dr.IsNewRow)).ToList.ForEach( _
            Sub(Dr As DataGridViewRow)
                Dim NumberOfCopies As Integer = ToDouble(Dr.Cells("Number of Copies").Value, 0)
                For i As Integer = 1 To NumberOfCopies
                    ' Values are added by position, so their order must match the column order
                    ' above. The two zeros go to R and C, "" to ItemNameKH, "Item ID" to
                    ' generatebarcodeby and the last "" to ItemGroupID.
                    dtItem.Rows.Add(0, 0, Dr.Cells("Item ID").Value, Dr.Cells("Item Name").Value, "", Dr.Cells("Uom ID").Value, Dr.Cells("Barcode").Value, Dr.Cells("Item Code").Value, Dr.Cells("Price").Value, "Item ID", "")
                Next

            End Sub)
        ' A copy is returned, so callers can change it freely, as InitializeRowColumn does with
        ' the row states.
        Return dtItem.Copy
    End Function
    ''' <summary>
    ''' Builds one row per copy for formats 06 and 07. Each row carries the barcode text already
    ''' chosen by GetBarcode, plus the first two values from dorvolio_mt_com, placed in ConName and
    ''' Tel.
    ''' </summary>
    Private Function dgtodt1() As DataTable
        Dim ComPanyName As String = ""
        Dim ContactPhone As String = ""
        Dim dtItem As New DataTable
        With dtItem
            .Columns.Add("ItemID", GetType(String))
            .Columns.Add("Barcode", GetType(String))
            .Columns.Add("ItemCode", GetType(String))
            .Columns.Add("ItemName", GetType(String))
            .Columns.Add("Price", GetType(Double))
            .Columns.Add("generatebarcodeby", GetType(String))
            .Columns.Add("Number of copies", GetType(Integer))
            .Columns.Add("ColBarcode", GetType(String))
            .Columns.Add("ConName", GetType(String))
            .Columns.Add("Tel", GetType(String))
        End With
        ' Both columns are wrapped in COALESCE, so CStr below gets text even when the stored value
        ' is null.
        Dim dtItems_ As DataTable = GetTable("dorvolio_mt_com C", "COALESCE(C.var_name2,''),COALESCE(C.var_tel1,'')")
        If dtItems_.Rows.Count > 0 Then
            ComPanyName = CStr(dtItems_(0)(0))
            ContactPhone = CStr(dtItems_(0)(1))
        End If
        DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(Dr As DataGridViewRow) (Not Dr.IsNewRow)).ToList.ForEach( _
            Sub(Dr As DataGridViewRow)
                Dim NumberOfCopies As Integer = ToDouble(Dr.Cells("Number of Copies").Value, 0)
                ' The barcode is worked out once per grid line, not once per copy. Passing "Item
                ' ID" as GenerateBarcodeBy only matters when the C_G choice is "By Default".
                Dim itembarcode As String = Me.GetBarcode(Me.C_G.SelectedItem.ToString, "Item ID", Dr.Cells("Item ID").Value, Dr.Cells("Barcode").Value, Dr.Cells("Item Code").Value)
                For i As Integer = 1 To NumberOfCopies
                    ' Each copy row also keeps the line's full copy count in "Number of copies".
                    dtItem.Rows.Add(Dr.Cells("Item ID").Value, Dr.Cells("Barcode").Value, Dr.Cells("Item Code").Value, Dr.Cells("Item Name").Value, Dr.Cells("Price").Value, "Item ID", Dr.Cells("Number of copies").Value, itembarcode, ComPanyName, ContactPhone)
                Next
            End Sub)
        Return dtItem.Copy
    End Function
    Private Function dgtodt2() As DataTable
        Dim ComPanyName As String = ""
        Dim dtItem As New DataTable
        With dtItem
            .Columns.Add("ItemID", GetType(String))
            .Columns.Add("Barcode", GetType(String))
            .Columns.Add("ItemCode", GetType(String))
            .Columns.Add("ItemName", GetType(String))
            .Columns.Add("Price", GetType(String))
            .Columns.Add("generatebarcodeby", GetType(String))
            .Columns.Add("Number of copies", GetType(Integer))
            .Columns.Add("ColBarcode", GetType(String))
            .Columns.Add("ConName", GetType(String))
            .Columns.Add("Tel", GetType(String))
        End With
        DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(Dr As DataGridViewRow) (Not Dr.IsNewRow)).ToList.ForEach( _
            Sub(Dr As DataGridViewRow)
                Dim NumberOfCopies As Integer = ToDouble(Dr.Cells("Number of Copies").Value, 0)
                Dim itembarcode As String = Me.GetBarcode(Me.C_G.SelectedItem.ToString, "Item ID", Dr.Cells("Item ID").Value, Dr.Cells("Barcode").Value, Dr.Cells("Item Code").Value)
                For i As Integer = 1 To NumberOfCopies
                    dtItem.Rows.Add(Dr.Cells("Item ID").Value, Dr.Cells("Barcode").Value, Dr.Cells("Item Code").Value, Dr.Cells("Item Name").Value, "USD " & ToDoubleFormat(Dr.Cells("Price").Value, 2), "Item ID", Dr.Cells("Number of copies").Value, itembarcode, "", "")
                Next
            End Sub)
        Return dtItem.Copy
    End Function
    ''' <summary>
    ''' Chooses the text to encode. GType "Item ID" uses the item ID; "Barcode" tries barcode, then
    ''' item code, then item ID; "Item Code" tries item code, then barcode, then item ID. "By
    ''' Default" applies the same rules using GenerateBarcodeBy instead, and treats any other value
    ''' like "Item ID". An empty item ID at the end of a chain gives "12345", and a GType outside
    ''' these four returns "".
    ''' </summary>
    Private Function GetBarcode(ByVal GType As String, ByVal GenerateBarcodeBy As String, ByVal ItemID As String, ByVal itembarcode As String, ByVal itemcode As String) As String
        Dim Result As String = ""
        Select Case GType
            Case "By Default"
                Select Case GenerateBarcodeBy
                    Case "Item ID"
                        Result = If(ItemID = "", "12345", ItemID)
                    Case "Barcode"
                        If itembarcode = "" Then
                            If itemcode = "" Then
                                Result = If(ItemID = "", "12345", ItemID)
                            Else
                                Result = itemcode
                            End If
                        Else
                            Result = itembarcode
                        End If
                    Case "Item Code"
                        If itemcode = "" Then
                            If itembarcode = "" Then
                                Result = If(ItemID = "", "12345", ItemID)
                            Else
                                Result = itembarcode
                            End If
                        Else
                            Result = itemcode
                        End If
                    Case Else
                        Result = If(ItemID = "", "12345", ItemID)
                End Select
            Case "Item ID"
                Result = If(ItemID = "", "12345", ItemID)
            ' Example: barcode "" and item code "A7" give "A7". If both are empty and the item ID
            ' is "I01", the result is "I01".
            Case "Barcode"
                If itembarcode = "" Then
                    If itemcode = "" Then
                        Result = If(ItemID = "", "12345", ItemID)
                    Else
                        Result = itemcode
                    End If
                Else
                    Result = itembarcode
                End If
            Case "Item Code"
                If itemcode = "" Then
                    If itembarcode = "" Then
                        Result = If(ItemID = "", "12345", ItemID)
                    Else
                        Result = itembarcode
                    End If
                Else
                    Result = itemcode
                End If
        End Select
        Return Result
    End Function
    ''' <summary>
    ''' Draws two labels per printed line on one page: the left column at x 25 and the right at x
    ''' 450. Each label has a barcode, the item name cut to 30 characters, and the price when
    ''' IsShowPrice is true.
    ''' </summary>
    Private Sub PrintBarcode_F2(ByVal GType As String, ByVal PrinterName As String, ByVal dt As DataTable, Optional ByRef IsShowPrice As Boolean = False)
        Dim Tscp As New CustomClass.clsTSCPrinter
        Try
            ' An empty table sends nothing, but the Finally block still calls closeport_ even
            ' though openport_ has not run.
            If dt.Rows.Count > 0 Then
                'open the port
                Tscp.openport_(PrinterName)
                Dim Lefcut As Double = 158
                Dim Tophigt As Double = 31.874999041
                Dim CutPage As Double
                Lefcut = Lefcut + (Tophigt * 8)
                ' Page length grows with the number of label lines. Example: 5 rows need Ceiling(5
                ' / 2) = 3 lines, so CutPage = 3 × 31.874999041 ≈ 95.62 in the SIZE command.
                CutPage = Tophigt * System.Math.Ceiling(dt.Rows.Count / 2)
                'clear print buffer
                Tscp.clearbuffer_()
                Tscp.sendcommand_("SIZE 102 mm, " & CutPage & " mm")
                Tscp.sendcommand_("DIRECTION 1")
                Tscp.sendcommand_("SET BACK ON")
                Tscp.sendcommand_("BACKFEED 158")
                Dim i As Double = 0
                Dim Barcode As String = ""
                Dim row As Double = 0
                ' Each pass fills one line: row i on the left and, when it exists, row i + 1 on
                ' the right. It then moves down by Tophigt × 8, about 255, and on by two rows.
                While True
                    Barcode = GetBarcode(GType, dt.Rows(i)("generatebarcodeby"), dt.Rows(i)("ItemID"), dt.Rows(i)("Barcode"), dt.Rows(i)("ItemCode"))
                    Tscp.barcode_("25", row + 50, "128", "50", "1", "0", "2", "2", Barcode)
                    Tscp.windowsfont_(25, row + 145, 24, 0, 0, 0, "ARIAL", If(dt.Rows(i)("ItemName").ToString.Length > 30, dt.Rows(i)("ItemName").ToString.Substring(0, 30), dt.Rows(i)("ItemName")))
                    If IsShowPrice Then Tscp.windowsfont_(25, row + 190, 24, 0, 0, 0, "ARIAL", "$ " & ToDoubleFormat(dt.Rows(i)("Price"), 2))
                    '===================================Column2
                    If i + 1 < dt.Rows.Count Then
                        Barcode = GetBarcode(GType, dt.Rows(i + 1)("generatebarcodeby"), dt.Rows(i + 1)("ItemID"), dt.Rows(i + 1)("Barcode"), dt.Rows(i + 1)("ItemCode"))
                        Tscp.barcode_("450", row + 50, "128", "50", "1", "0", "2", "2", Barcode)
                        Tscp.windowsfont_(450, row + 145, 24, 0, 0, 0, "ARIAL", If(dt.Rows(i + 1)("ItemName").ToString.Length > 30, dt.Rows(i + 1)("ItemName").ToString.Substring(0, 30), dt.Rows(i + 1)("ItemName")))
                        If IsShowPrice Then Tscp.windowsfont_(450, row + 190, 24, 0, 0, 0, "ARIAL", "$ " & ToDoubleFormat(dt.Rows(i + 1)("Price"), 2))
                    End If
                    row += (Tophigt * 8)
                    i = i + 2
                    ' The loop stops once fewer than two rows remain. With 5 rows it prints 0-1
                    ' and 2-3, then i = 4 > 3 ends it. With 4 rows it prints 0-1 and 2-3 and ends
                    ' at i = 4 > 2. With 1 row only row 0 is drawn, on the left.
                    If i > dt.Rows.Count - 2 Then Exit While
                End While
                ' With an odd count above 1, the loop never reaches the last row, so it is drawn
                ' on the next line at x 450, the right-hand position. A single row was already
                ' drawn inside the loop, which is why a count of 1 is excluded.
                If (dt.Rows.Count Mod 2 <> 0) And dt.Rows.Count <> 1 Then
                    Barcode = GetBarcode(GType, dt.Rows(dt.Rows.Count - 1)("generatebarcodeby"), dt.Rows(dt.Rows.Count - 1)("ItemID"), dt.Rows(dt.Rows.Count - 1)("Barcode"), dt.Rows(dt.Rows.Count - 1)("ItemCode"))
                    Tscp.barcode_("450", row + 50, "128", "50", "1", "0", "2", "2", Barcode)
                    Tscp.windowsfont_(450, row + 145, 24, 0, 0, 0, "ARIAL", If(dt.Rows(dt.Rows.Count - 1)("ItemName").ToString.Length > 30, dt.Rows(dt.Rows.Count - 1)("ItemName").ToString.Substring(0, 30), dt.Rows(dt.Rows.Count - 1)("ItemName")))
                    If IsShowPrice Then Tscp.windowsfont_(450, row + 190, 24, 0, 0, 0, "ARIAL", "$ " & ToDoubleFormat(dt.Rows(dt.Rows.Count - 1)("Price"), 2))
                End If
                Tscp.printlabel_("1", "1")
                Tscp.sendcommand_("FEED 158")
                Tscp.sendcommand_("FEED " & Tophigt * 8)
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgError, MSG_KEY.LoadingMSG, ex.Message)
        Finally
            Tscp.closeport_()
        End Try
    End Sub
    ''' <summary>
    ''' Same two-column layout as PrintBarcode_F2, with smaller labels. Each label shows ItemGroupID
    ''' and ItemName cut to 17 characters, the price on the right when IsShowPrice is set, and a
    ''' barcode sent as a raw BARCODE command string. dgtodt fills ItemGroupID with "", so that line
    ''' prints empty text for tables it builds.
    ''' </summary>
    Private Sub PrintBarcode_F4(ByVal GType As String, ByVal PrinterName As String, ByVal dt As DataTable, Optional ByRef IsShowPrice As Boolean = False)
        Dim Tscp As New CustomClass.clsTSCPrinter
        Try
            If dt.Rows.Count > 0 Then
                'open the port
                Tscp.openport_(PrinterName)
                Dim MaxTextLength As Integer = 17 : Dim TextHeight As Integer = 22 : Dim PriceHeight As Integer = 33
                Dim QBARCODE As Integer = 30
                Dim Lefcut As Double = 158
                Dim Tophigt As Double = 16.62599999
                Dim CutPage As Double
                Lefcut = Lefcut + (Tophigt * 8)
                ' Example: 7 rows give Ceiling(3.5) = 4 lines, so CutPage = 4 × 16.62599999 ≈
                ' 66.50.
                CutPage = Tophigt * System.Math.Ceiling(dt.Rows.Count / 2)
                'clear print buffer
                Tscp.clearbuffer_()
                Tscp.sendcommand_("SIZE 102 mm, " & CutPage & " mm")
                Tscp.sendcommand_("DIRECTION 1")
                Tscp.sendcommand_("SET BACK ON")
                Tscp.sendcommand_("BACKFEED 158")
                Dim i As Double = 0
                Dim Barcode As String = ""
                Dim row As Double = 0
                While True
                    Tscp.windowsfont_(90, row, TextHeight, 0, 0, 0, "ARIAL", If(dt.Rows(i)("ItemGroupID").ToString.Length > MaxTextLength, dt.Rows(i)("ItemGroupID").ToString.Substring(0, MaxTextLength), dt.Rows(i)("ItemGroupID")))
                    Tscp.windowsfont_(90, row + 20, TextHeight, 0, 0, 0, "ARIAL", If(dt.Rows(i)("ItemName").ToString.Length > MaxTextLength, dt.Rows(i)("ItemName").ToString.Substring(0, MaxTextLength), dt.Rows(i)("ItemName")))
                    If IsShowPrice Then Tscp.windowsfont_(290, row, PriceHeight, 0, 2, Nothing, "ARIAL", "$" & ToDoubleFormat(dt.Rows(i)("Price"), 2))
                    Barcode = GetBarcode(GType, dt.Rows(i)("generatebarcodeby"), dt.Rows(i)("ItemID"), dt.Rows(i)("Barcode"), dt.Rows(i)("ItemCode"))
                    ' The barcode text is placed between double quotes inside the command string,
                    ' at y = row + 45.
                    Tscp.sendcommand_("BARCODE 90," & row + 45 & ",""128""," & QBARCODE & ",2,0,2,2,""" & Barcode & """")
                    '===================================Column2
                    If i + 1 < dt.Rows.Count Then
                        Tscp.windowsfont_(425, row, TextHeight, 0, 0, 0, "ARIAL", If(dt.Rows(i + 1)("ItemGroupID").ToString.Length > MaxTextLength, dt.Rows(i + 1)("ItemGroupID").ToString.Substring(0, MaxTextLength), dt.Rows(i + 1)("ItemGroupID")))
                        Tscp.windowsfont_(425, row + 20, TextHeight, 0, 0, 0, "ARIAL", If(dt.Rows(i + 1)("ItemName").ToString.Length > MaxTextLength, dt.Rows(i + 1)("ItemName").ToString.Substring(0, MaxTextLength), dt.Rows(i + 1)("ItemName")))
                        If IsShowPrice Then Tscp.windowsfont_(625, row, PriceHeight, 0, 2, Nothing, "ARIAL", "$" & ToDoubleFormat(dt.Rows(i + 1)("Price"), 2))
                        Barcode = GetBarcode(GType, dt.Rows(i + 1)("generatebarcodeby"), dt.Rows(i + 1)("ItemID"), dt.Rows(i + 1)("Barcode"), dt.Rows(i + 1)("ItemCode"))
                        Tscp.sendcommand_("BARCODE 425," & row + 45 & ",""128""," & QBARCODE & ",2,0,2,2,""" & Barcode & """")
                    End If
                    row += (Tophigt * 8)
                    i = i + 2
                    ' Same stopping rule as PrintBarcode_F2. The line pitch here is Tophigt × 8,
                    ' about 133.
                    If i > dt.Rows.Count - 2 Then Exit While
                End While
                ' Unlike PrintBarcode_F2, the odd last row goes to the left-hand positions: x 90
                ' for the text and barcode, x 290 for the price.
                If (dt.Rows.Count Mod 2 <> 0) And dt.Rows.Count <> 1 Then
                    Tscp.windowsfont_(90, row, TextHeight, 0, 0, 0, "ARIAL", If(dt.Rows(dt.Rows.Count - 1)("ItemGroupID").ToString.Length > MaxTextLength, dt.Rows(dt.Rows.Count - 1)("ItemGroupID").ToString.Substring(0, MaxTextLength), dt.Rows(dt.Rows.Count - 1)("ItemGroupID")))
                    Tscp.windowsfont_(90, row + 20, TextHeight, 0, 0, 0, "ARIAL", If(dt.Rows(dt.Rows.Count - 1)("ItemName").ToString.Length > MaxTextLength, dt.Rows(dt.Rows.Count - 1)("ItemName").ToString.Substring(0, MaxTextLength), dt.Rows(dt.Rows.Count - 1)("ItemName")))
                    If IsShowPrice Then Tscp.windowsfont_(290, row, PriceHeight, 0, 2, Nothing, "ARIAL", "$" & ToDoubleFormat(dt.Rows(dt.Rows.Count - 1)("Price"), 2))
                    Barcode = GetBarcode(GType, dt.Rows(dt.Rows.Count - 1)("generatebarcodeby"), dt.Rows(dt.Rows.Count - 1)("ItemID"), dt.Rows(dt.Rows.Count - 1)("Barcode"), dt.Rows(dt.Rows.Count - 1)("ItemCode"))
                    Tscp.sendcommand_("BARCODE 90," & row + 45 & ",""128""," & QBARCODE & ",2,0,2,2,""" & Barcode & """")
                End If
                Tscp.printlabel_("1", "1")
                Tscp.sendcommand_("FEED 158")
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgError, MSG_KEY.LoadingMSG, ex.Message)
        Finally
            Tscp.closeport_()
        End Try
    End Sub
#End Region
#Region "From & Comobo"
    Public Sub MT_LOC_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
    End Sub


#End Region
#Region "Control"
    ''' <summary>
    ''' Shows a fixed description of the chosen format in lblDes.
    ''' </summary>
    Private Sub C_F_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles C_F.SelectedIndexChanged
        ' Subtracting -1 adds one. SelectedIndex -1 (nothing chosen) lands on Case 0 and clears
        ' the text, index 0 shows the first description and index 8 the ninth. Any higher index
        ' leaves lblDes unchanged.
        Select Case C_F.SelectedIndex - -1
            Case 0
                Me.lblDes.Text = ""
            Case 1
                Me.lblDes.Text = "A4 paper with 4 columns and 11 rows, Gap 0, Label size 4.8 x 2.5 cm"
            Case 2
                Me.lblDes.Text = "Roll Sticker with 2 columns, Gap 2 mm, Label size 5 x 3 cm"
            Case 3
                Me.lblDes.Text = "A7 Paper with 4 columns and 10 rows, Gap 2 mm, Label size 3.8 x 1.9 cm"
            Case 4
                Me.lblDes.Text = "Roll Sticker with 2 columns, Gap 2 mm, Label size 40 x 15 cm"
            Case 5
                Me.lblDes.Text = "A4 paper with 5 columns and 12 rows, Gap 3 mm, Label size 3.8 x 2.2 cm"
            Case 6
                Me.lblDes.Text = "Roll Sticker with 2 columns, Gap 2.54 mm, Label size 4 x 2.5 cm (Honeywell Printer)"
            Case 7
                Me.lblDes.Text = "Roll Sticker with 2 columns, Gap 2.54 mm, Label size 4 x 2.5 cm (Honeywell Printer)"
            Case 8
                Me.lblDes.Text = "Roll Sticker with 2 columns, Gap 2.54 mm, Label size 4 x 2 cm (Honeywell Printer)"
            Case 9
                Me.lblDes.Text = "Roll Sticker with 2 columns, Gap 2.54 mm, Label size 4 x 2.5 cm (Honeywell Printer)"
        End Select
    End Sub
    ''' <summary>
    ''' Set to the grid's own button in the constructor. Its Tag is matched against column names in
    ''' ButtonInGrid_Click.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Holds the grid's current editing TextBox, set each time editing starts. OnKeyDownCell reads
    ''' its Tag and Text and hands it to the embedded lookup form.
    ''' </summary>
    Private WithEvents TXT_GRID As TextBox
    ''' <summary>
    ''' Names which lookup the embedded SHOW form was opened for.
    ''' </summary>
    Public Enum CTRL_KEYPRESS
        GRID_PRICE_CODE
        GRID_CUR
        GRID_ITEM_ID
        GRID_UOMID
    End Enum
    ''' <summary>
    ''' Set in OnKeyDownCell when the embedded list opens and read later in DoubleClick_KeyPress. It
    ''' must therefore reflect the most recent F12 lookup at the moment a row is picked.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' The grid reuses one editing TextBox for many cells, so the KeyDown handler is removed before
    ''' it is added again. Without that, each new edit would attach one more handler, and
    ''' OnKeyDownCell would run several times per key press.
    ''' </summary>
    Public Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    ''' <summary>
    ''' F5 acts like a click on the cell button. F12 opens the SHOW form as a child control over or
    ''' under the current cell, filled by a stored procedure chosen from the editing box's Tag, with
    ''' the typed text as the search value. Other keys are ignored.
    ''' </summary>
    Public Sub OnKeyDownCell(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            Else
                If e.KeyCode = Keys.F12 Then
                    DGV.EndEdit()
                    Dim frm As New SHOW
                    With frm
                        .TopLevel = False
                        .Pro_TextBox = TXT_GRID
                        .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                        Dim _textbox As CustomClass.CustomDataGridView = TryCast(.Controls("dgv"), CustomClass.CustomDataGridView)
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler _textbox.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler _textbox.KeyDown, AddressOf Temp_GridView_KeyDown
                        Dim _Grid As CustomClass.CustomDataGridView = DGV
                        ' The second parameter is "TRUE" for currency, price code and item. For
                        ' units it is the row's Item ID, so the unit list depends on the item
                        ' already chosen.
                        Select Case TXT_GRID.Tag
                            Case "Currency"
                                CTRL = CTRL_KEYPRESS.GRID_CUR
                                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                                .Pro_Param.Add(TXT_GRID.Text.Trim)
                                .Pro_Param.Add("TRUE")
                            Case "Price Code"
                                CTRL = CTRL_KEYPRESS.GRID_PRICE_CODE
                                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                                .Pro_Param.Add(TXT_GRID.Text.Trim)
                                .Pro_Param.Add("TRUE")
                            Case "Item ID"
                                CTRL = CTRL_KEYPRESS.GRID_ITEM_ID
                                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                                .Pro_Param.Add(TXT_GRID.Text.Trim)
                                .Pro_Param.Add("TRUE")
                            Case "Uom ID"
                                CTRL = CTRL_KEYPRESS.GRID_UOMID
                                Dim _Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                                .Pro_Param.Add(TXT_GRID.Text.Trim)
                                .Pro_Param.Add(NullOK(_Row.Cells("Item ID").Value))
                            ' For any other column, F12 only moves to the first cell of the last
                            ' row and returns. The SHOW form created above is then neither added
                            ' nor shown.
                            Case Else
                                If _Grid.RowCount > 0 Then
                                    _Grid.CurrentCell = _Grid.Rows(_Grid.RowCount - 1).Cells(0)
                                    Exit Sub
                                End If
                        End Select
                        Dim _Show As SHOW = frm
                        Me.Controls.Add(frm)
                        ' Placement uses the current cell's rectangle inside the grid.
                        Dim _rec As Rectangle = _Grid.GetCellDisplayRectangle(_Grid.CurrentCell.ColumnIndex, _Grid.CurrentCell.RowIndex, False)
                        ' If the cell sits in the lower half of the grid, the list fills the space
                        ' above it, from the grid top down to the cell's top. Otherwise it fills
                        ' the space below the cell to the grid bottom. Example: grid height 300
                        ' and cell Y 200 > 150, so the list is 200 high and placed at the grid
                        ' top.
                        If _rec.Y > _Grid.Height / 2 Then
                            _Show.Size = New Size(_Grid.Width - _rec.Left, _rec.Y)
                            _Show.Location = New Point(_rec.X + _Grid.Left, _Grid.Top)
                        Else
                            _Show.Size = New Size(_Grid.Width - _rec.Left, _Grid.Height - _rec.Bottom + 1)
                            _Show.Location = New Point(_rec.X + DGV.Left, _rec.Y + _rec.Height - 1 + DGV.Top)
                        End If
                        _Show.BringToFront()
                        _Show.Show()
                        _Show.DGV.Focus()
                        ' An empty result closes the list and shows a no-data message. A single
                        ' result is picked at once as if double-clicked, so no choice is left to
                        ' the user.
                        Select Case _Show.DGV.RowCount
                            Case 0 : _Show.Close()
                                Loading_Message(CustomClass.CustomModule.MSG_TYPE.MsgServer, CustomClass.CustomModule.MSG_KEY.NoData)
                            Case 1
                                DoubleClick_KeyPress(_textbox)
                        End Select
                    End With
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgError, MSG_KEY.LoadingMSG, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Enter in the embedded list picks the selected row, the same as a double-click.
    ''' </summary>
    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter : DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Opens a modal lookup for the column named by BTN_GRID.Tag and writes the chosen value into
    ''' the current row. When the currency, price code or unit changes, the price is read again
    ''' through GET_ITEM_PRICE.
    ''' </summary>
    Public Sub ButtonInGrid_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim _Grid As CustomClass.CustomDataGridView = DGV
            ' EndEdit first commits any typed text, so the cell values passed to the dialog are
            ' current.
            _Grid.EndEdit()
            _Grid.Select()
            Dim _Row As DataGridViewRow = _Grid.Rows(_Grid.CurrentCell.RowIndex)

            Select Case BTN_GRID.Tag
                Case "Currency"
                    Dim frm As New CustomClass.DIALOG
                    With frm
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                        .Pro_Param.Add(_Row.Cells("Currency").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' The first cell of the dialog's selected row is taken as the chosen
                            ' code.
                            Dim _SelectRows As DataGridViewRow = .dgv.SelectedRows(0)
                            _Row.Cells("Currency").Value = _SelectRows.Cells(0).Value
                            _Row.Cells("Price").Value = Me.GET_ITEM_PRICE(_Row.Cells("Item ID").Value, _Row.Cells("Uom Id").Value, _Row.Cells("Price Code").Value, _Row.Cells("Currency").Value)
                        End If
                        .Dispose()
                    End With
                Case "Price Code"
                    Dim frm As New CustomClass.DIALOG
                    With frm
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                        .Pro_Param.Add(_Row.Cells("Price Code").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Dim _SelectRows As DataGridViewRow = .dgv.SelectedRows(0)
                            _Row.Cells("Price Code").Value = _SelectRows.Cells(0).Value
                            _Row.Cells("Price").Value = Me.GET_ITEM_PRICE(_Row.Cells("Item ID").Value, _Row.Cells("Uom Id").Value, _Row.Cells("Price Code").Value, _Row.Cells("Currency").Value)
                        End If
                        .Dispose()
                    End With
                Case "Item ID"
                    Dim frm As New CustomClass.DIALOG
                    With frm
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(_Row.Cells("Item ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' _Row is read again after Auto_NewRow, so the item is written to
                            ' whatever row is current afterwards.
                            _Grid.Auto_NewRow()
                            _Row = _Grid.Rows(_Grid.CurrentCell.RowIndex)
                            Dim _SelectRows As DataGridViewRow = .dgv.SelectedRows(0)
                            ' Price Code, Currency and Number of Copies are copied from the row
                            ' above before the item details are loaded. DORVOLIO_PRO_LOAD_ITE_DET
                            ' prices the item with that code and currency, so this order matters.
                            ' On the first row nothing is copied and the empty cells are passed.
                            If _Row.Index > 0 Then
                                _Row.Cells("Price Code").Value = DGV.Rows(_Row.Index - 1).Cells("Price Code").Value
                                _Row.Cells("Currency").Value = DGV.Rows(_Row.Index - 1).Cells("Currency").Value
                                _Row.Cells("Number of Copies").Value = DGV.Rows(_Row.Index - 1).Cells("Number of Copies").Value
                            End If
                            ' Only the first row of the procedure's first table is read, for name,
                            ' unit, barcode, item code, price and stock.
                            Dim _dt As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_ITE_DET", New Object() {"P1", _SelectRows.Cells(0).Value, "P2", _Row.Cells("Price Code").Value, "P3", _Row.Cells("Currency").Value}).Tables(0)
                            _Row.Cells("Item Id").Value = _SelectRows.Cells(0).Value
                            _Row.Cells("Item Name").Value = _dt(0)("var_name")
                            _Row.Cells("Uom ID").Value = _dt(0)("var_uomid")
                            _Row.Cells("Barcode").Value = _dt(0)("var_barcode")
                            _Row.Cells("Item Code").Value = _dt(0)("var_itemcode")
                            _Row.Cells("Price").Value = _dt(0)("price")
                            _Row.Cells("Stock").Value = _dt(0)("stock")
                        End If
                        .Dispose()
                    End With
                Case "Uom ID"
                    Dim frm As New CustomClass.DIALOG
                    With frm
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        .Pro_Param.Add(NullOK(_Row.Cells("Uom Id").Value))
                        .Pro_Param.Add(NullOK(_Row.Cells("Item Id").Value))
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Dim _SelectRows As DataGridViewRow = .dgv.SelectedRows(0)
                            _Row.Cells("Uom Id").Value = _SelectRows.Cells(0).Value
                            _Row.Cells("Price").Value = Me.GET_ITEM_PRICE(_Row.Cells("Item ID").Value, _Row.Cells("Uom Id").Value, _Row.Cells("Price Code").Value, _Row.Cells("Currency").Value)
                        End If
                        .Dispose()
                    End With
            End Select
            _Grid.Focus()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgError, MSG_KEY.LoadingMSG, ex.Message)
        End Try
    End Sub
    Public Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.GRID_PRICE_CODE
        End Select
    End Sub
    ''' <summary>
    ''' Double-clicks on header cells report an index of -1 and are ignored.
    ''' </summary>
    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then DoubleClick_KeyPress(sender)
    End Sub
    ''' <summary>
    ''' Applies the row picked in the embedded list to the current row of DGV according to CTRL,
    ''' then closes the control found under the name "SHOW" in this form's controls. With no
    ''' selected row, nothing is written and the list stays open.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim frm As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim Grid As CustomClass.CustomDataGridView = TryCast(sender, CustomClass.CustomDataGridView)
        If Grid.SelectedRows.Count > 0 Then
            Dim _Row As DataGridViewRow = Grid.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.GRID_PRICE_CODE
                    Dim _row1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    _row1.Cells("Price Code").Value = _Row.Cells(0).Value
                    _row1.Cells("Price").Value = Me.GET_ITEM_PRICE(_row1.Cells("Item ID").Value, _row1.Cells("Uom Id").Value, _row1.Cells("Price Code").Value, _row1.Cells("Currency").Value)
                Case CTRL_KEYPRESS.GRID_CUR
                    Dim _row2 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    _row2.Cells("Currency").Value = _Row.Cells(0).Value
                    _row2.Cells("Price").Value = Me.GET_ITEM_PRICE(_row2.Cells("Item ID").Value, _row2.Cells("Uom Id").Value, _row2.Cells("Price Code").Value, _row2.Cells("Currency").Value)
                ' Same carry-over from the row above and item detail load as the Item ID branch of
                ' ButtonInGrid_Click, but without Auto_NewRow, so the item lands in the row that
                ' was being edited.
                Case CTRL_KEYPRESS.GRID_ITEM_ID
                    Dim _row3 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)

                    If _row3.Index > 0 Then
                        _row3.Cells("Price Code").Value = DGV.Rows(_row3.Index - 1).Cells("Price Code").Value
                        _row3.Cells("Currency").Value = DGV.Rows(_row3.Index - 1).Cells("Currency").Value
                        _row3.Cells("Number of Copies").Value = DGV.Rows(_row3.Index - 1).Cells("Number of Copies").Value
                    End If
                    Dim _dt As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_ITE_DET", New Object() {"P1", _Row.Cells(0).Value, "P2", _row3.Cells("Price Code").Value, "P3", _row3.Cells("Currency").Value}).Tables(0)
                    _row3.Cells("Item Id").Value = _Row.Cells(0).Value
                    _row3.Cells("Item Name").Value = _dt(0)("var_name")
                    _row3.Cells("Uom ID").Value = _dt(0)("var_uomid")
                    _row3.Cells("Barcode").Value = _dt(0)("var_barcode")
                    _row3.Cells("Item Code").Value = _dt(0)("var_itemcode")
                    _row3.Cells("Price").Value = _dt(0)("price")
                    _row3.Cells("Stock").Value = _dt(0)("stock")
                Case CTRL_KEYPRESS.GRID_UOMID
                    Dim _row5 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    _row5.Cells("Uom Id").Value = _Row.Cells(0).Value
                    _row5.Cells("Price").Value = Me.GET_ITEM_PRICE(_row5.Cells("Item ID").Value, _row5.Cells("Uom Id").Value, _row5.Cells("Price Code").Value, _row5.Cells("Currency").Value)
            End Select
            frm.Close()
        End If
    End Sub
    ''' <summary>
    ''' Looks up the price for one combination of item, unit, price code and currency. A null price
    ''' reads as 0 through COALESCE, and no matching row returns 0.0.
    ''' </summary>
    Private Function GET_ITEM_PRICE(ByVal ItemID As String, ByVal UomID As String, ByVal PriceCode As String, ByVal Currency As String) As Double
        Dim dt As DataTable = GetTable("dorvolio_mt_ite_pri ip", "COALESCE(ip.dou_price,0) AS PRICE", Nothing, New Object() {"ip.var_id", "=", ItemID, "AND", _
                                                                                                                         "ip.var_uomid", "=", UomID, "AND", _
                                                                                                                         "ip.var_pricecode", "=", PriceCode, "AND", _
                                                                                                                         "ip.var_cur", "=", Currency})
        ' When several rows match, only the first is used.
        If dt.Rows.Count > 0 Then
            Return ToDouble(dt(0)(0), 2)
        End If
        Return 0.0
    End Function
#End Region

End Class
