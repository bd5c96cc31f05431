' Shows a pick list of employees, customers or items in a grid and lets the user confirm one row.
' The caller sets ACTION, and optionally BOOL_DATE and TEMP_DT, before the form loads. On load the
' grid is filled from TEMP_DT or from the stored procedure POS_PRO_LOAD_DIALOG, and Load_INV then
' styles the columns for the chosen ACTION, taking header captions from DS_LANG where a
' translation exists. Each edit of the search box or the date pickers queries the procedure again
' and restyles the grid. OK, or a double-click on a data row, closes with DialogResult.OK only
' when a row is selected, and that row stays selected in DGV.
Imports CustomClass.CustomModule

Public Class POS_DIALOG
    ''' <summary>
    ''' Chooses the procedure's P2 argument (the enum member name as text), the column layout in
    ''' Load_INV and the form Name. It must be set before Load runs.
    ''' </summary>
    Public ACTION As MY_ACTION
    ''' <summary>
    ''' Only shows or hides the date range controls; their values are still sent as P3 and P4 when
    ''' hidden.
    ''' </summary>
    Public BOOL_DATE As Boolean = False
    ''' <summary>
    ''' When this is set before Load, the grid shows this table instead of querying. Any later
    ''' search edit replaces it with procedure results.
    ''' </summary>
    Public TEMP_DT As DataTable = Nothing
    ''' <summary>
    ''' Created lazily by KhmerFont and released in the Disposed handler, so one instance serves
    ''' every styled column across repeated Load_INV calls.
    ''' </summary>
    Private KH_FONT As Font = Nothing
    Private Function KhmerFont() As Font
        ' Built only on first use, at the current POS_FONT size; later changes to POS_FONT size do
        ' not resize this cached font.
        If IsNothing(KH_FONT) Then KH_FONT = New Font("Khmer OS System", POS_FONT.Size)
        Return KH_FONT
    End Function
    Private Sub POS_DIALOG_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        ' Frees the font's GDI resources once the form is gone; clearing the field keeps a second
        ' call from disposing it twice.
        If Not IsNothing(KH_FONT) Then KH_FONT.Dispose() : KH_FONT = Nothing
    End Sub
    ''' <summary>
    ''' Closes without setting DialogResult, so a caller using ShowDialog gets Cancel rather than
    ''' OK.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_CANCEL.Click, PictureBox1.Click
        Me.Close()
    End Sub

    Private Sub POS_CHANGE_UOM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CaptionIfBlank(B_OK, "OK") : CaptionIfBlank(B_CANCEL, "Cancel") : CaptionIfBlank(PictureBox1, "X")
        ' The labels and pickers for the date range follow BOOL_DATE together.
        L_FROM.Visible = BOOL_DATE : D_FROM.Visible = BOOL_DATE
        L_TO.Visible = BOOL_DATE : D_TO.Visible = BOOL_DATE
        Dim ds As DataSet
        If IsNothing(TEMP_DT) Then
            ' P1 is the trimmed search text, P2 the action name such as "CUSTOMER", and P3 and P4
            ' the picker dates. The first table of the result is bound to the grid.
            ds = GetProcedure("POS_PRO_LOAD_DIALOG", "P1", T_ID.Text.Trim, "P2", ACTION.ToString, "P3", D_FROM.Value, "P4", D_TO.Value)
            DGV.DataSource = ds.Tables(0)
        Else
            ' Load_INV styles columns by name, so this table's column names decide which styling
            ' applies.
            DGV.DataSource = TEMP_DT
        End If

        ' Styling runs after binding because it walks the columns that the new data source
        ' created.
        Call Load_INV()

        ''''''''''''''TOUCH KEYBOARD
        TouchKeyboard1.KeyboardControl.Keyboard = CreateDefaultKeyboard()
        TouchKeyboard1.FloatingSize() = New System.Drawing.Size(770, 310)
        ' The keyboard sits against the bottom of the primary screen: on a 1080-pixel-high screen
        ' its top is at 777, so the 310-pixel keyboard reaches 7 pixels past the edge. It is also
        ' shifted 6 pixels left.
        TouchKeyboard1.FloatingLocation() = New Point(-6, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 303)
        TouchKeyboard1.ShowKeyboard(sender, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Floating)
        ''''''''''''''TOUCH KEYBOARD
        Select Case ACTION
            Case MY_ACTION.CUSTOMER
                ' The form Name is set before Load_Language(Me) so that call sees a name that
                ' differs per action.
                Me.Name = "POS_DIALOG_CUS"
            Case MY_ACTION.EMPLOYEE
                Me.Name = "POS_DIALOG_EMP"
            Case MY_ACTION.ITEM
                Me.Name = "POS_DIALOG_ITE"
        End Select
        Load_Language(Me)
    End Sub

    ''' <summary>
    ''' Wired to B_OK despite its name. It refuses to close without a selected row, so an OK result
    ''' always comes with a selection.
    ''' </summary>
    Private Sub B_MINUS_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        If DGV.SelectedRows.Count <= 0 Then
            MsgBox("No Record Selected.", vbExclamation, "WARNING")
            Exit Sub
        End If
        Me.DialogResult() = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs on every keystroke and every date change, and each run makes a database call and
    ''' restyles the grid.
    ''' </summary>
    Private Sub search_TextChanged(sender As Object, e As EventArgs) Handles T_ID.TextChanged, D_FROM.TextChanged, D_TO.TextChanged
        Dim ds As DataSet = GetProcedure("POS_PRO_LOAD_DIALOG", "P1", T_ID.Text.Trim, "P2", ACTION.ToString, "P3", D_FROM.Value, "P4", D_TO.Value)
        DGV.DataSource = ds.Tables(0) : Call Load_INV()
    End Sub
    ''' <summary>
    ''' For every column it turns off sorting and looks for the DS_LANG.Tables(1) row whose Keyword
    ''' equals the column name. The header becomes that row's var_id value when it is not empty, or
    ''' the English default otherwise. Columns not named in a case keep their width and header. Only
    ''' the three enum actions are handled.
    ''' </summary>
    Sub Load_INV()
        Dim dr As DataRow = Nothing, M As String = ""
        DGV.ColumnHeadersDefaultCellStyle.Font = POS_FONT
        DGV.RowsDefaultCellStyle.Font = POS_FONT
        Select Case ACTION
            Case MY_ACTION.EMPLOYEE
                For Each ct As DataGridViewColumn In DGV.Columns
                    ct.SortMode = DataGridViewColumnSortMode.NotSortable
                    ' FirstOrDefault gives Nothing when no language row matches, which leaves the
                    ' English default in place below.
                    dr = Nothing : dr = DS_LANG.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Item("Keyword") = ct.Name).FirstOrDefault()
                    Select Case ct.Name
                        Case "var_id"
                            ct.Width = 100
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ' Example: with a language row for Keyword "var_id" whose var_id holds
                            ' a translated caption, that caption replaces "Employee ID". An empty
                            ' value keeps "Employee ID".
                            M = "Employee ID" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "var_name"
                            ' The name column fills the remaining grid width and uses the cached
                            ' Khmer font, so names in that script render correctly.
                            ct.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill : ct.DefaultCellStyle.Font = KhmerFont()
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "Employee Name" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "var_cardid"
                            ct.Width = 100
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "ID Card" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "var_tel1"
                            ct.Width = 100
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "Tel 1" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "var_tel2"
                            ct.Width = 100
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "Tel 2" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                    End Select
                Next
            Case MY_ACTION.CUSTOMER
                For Each ct As DataGridViewColumn In DGV.Columns
                    ct.SortMode = DataGridViewColumnSortMode.NotSortable
                    dr = Nothing : dr = DS_LANG.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Item("Keyword") = ct.Name).FirstOrDefault()
                    Select Case ct.Name
                        Case "var_id"
                            ct.Width = 100
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "Customer ID" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "var_name"
                            ct.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill : ct.DefaultCellStyle.Font = KhmerFont()
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "Customer Name" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "var_pricecode"
                            ct.Width = 80
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "Price Code" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "var_cur"
                            ct.Width = 80
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "Currency" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "var_tel1"
                            ct.Width = 100
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "Tel 1" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "var_addr"
                            ct.Width = 150
                            ' The address column also uses the Khmer font, at a fixed 150-pixel
                            ' width.
                            ct.DefaultCellStyle.Font = KhmerFont()
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "Address" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                    End Select
                Next
            Case MY_ACTION.ITEM
                ' Item lists carry more columns, so the dialog is maximized to give the grid room.
                Me.WindowState = FormWindowState.Maximized
                For Each ct As DataGridViewColumn In DGV.Columns
                    ct.SortMode = DataGridViewColumnSortMode.NotSortable
                    dr = Nothing : dr = DS_LANG.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Item("Keyword") = ct.Name).FirstOrDefault()
                    Select Case ct.Name
                        Case "var_id"
                            ct.Width = 100
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "Item ID" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "var_name"
                            ct.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill : ct.DefaultCellStyle.Font = KhmerFont()
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "Item Name" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "var_itemcode"
                            ct.Width = 100
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "Item Code" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "var_barcode"
                            ct.Width = 100
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "Barcode" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "var_uomid"
                            ct.Width = 100
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            M = "Uom ID" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "dou_price"
                            ct.Width = 120
                            ' Amount columns use the "N" format with POS_DEC_AMT decimals, clamped
                            ' at zero. For example, 2 gives "N2", which shows 1234.5 as 1,234.50,
                            ' and -1 gives "N0".
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : ct.DefaultCellStyle.Format = "N" & If(POS_DEC_AMT < 0, 0, POS_DEC_AMT)
                            M = "Price" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "dou_st"
                            ct.Width = 120
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : ct.DefaultCellStyle.Format = "N" & If(POS_DEC_AMT < 0, 0, POS_DEC_AMT)
                            ' This header is fixed in English and takes no language lookup.
                            ct.HeaderText = "Specific Tax"
                        Case "dou_vat"
                            ct.Width = 120
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : ct.DefaultCellStyle.Format = "N" & If(POS_DEC_AMT < 0, 0, POS_DEC_AMT)
                            M = "VAT" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        Case "dou_svc"
                            ct.Width = 120
                            ct.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight : ct.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : ct.DefaultCellStyle.Format = "N" & If(POS_DEC_AMT < 0, 0, POS_DEC_AMT)
                            M = "Service Charge" : If Not IsNothing(dr) Then If dr("var_id") <> "" Then M = dr("var_id")
                            ct.HeaderText = M
                        ' These columns stay in the bound table but are hidden from the user.
                        Case "tin_wht", "tin_vat", "tin_svc", "tin_no_disc"
                            ct.Visible = False
                    End Select
                Next
        End Select
    End Sub
    Private Sub dgvInvoices_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV.CellMouseDoubleClick
        ' A double-click on the column header has row index -1 and does nothing.
        If e.RowIndex < 0 Then Exit Sub
        ' Reuses the OK handler, so a double-click passes the same selection check before closing
        ' with OK.
        B_MINUS_Click(B_OK, Nothing)
    End Sub
    Private Sub T_ID_Click(sender As Object, e As EventArgs) Handles T_ID.Click
        ' Skips rebuilding the keyboard while it is already showing.
        If TouchKeyboard1.KeyboardControl.Visible = True Then Exit Sub
        TouchKeyboard1.KeyboardControl.Keyboard = CreateDefaultKeyboard()
        TouchKeyboard1.FloatingSize() = New System.Drawing.Size(770, 310)
        ' Here the top offset is 310, the full keyboard height, so the keyboard sits flush with
        ' the bottom edge, unlike the 303 used on load.
        TouchKeyboard1.FloatingLocation() = New Point(-6, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 310)
        TouchKeyboard1.ShowKeyboard(sender, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Floating)
    End Sub
    ''' <summary>
    ''' The member names are sent to the procedure as text through ACTION.ToString, so renaming a
    ''' member changes the P2 value.
    ''' </summary>
    Enum MY_ACTION
        EMPLOYEE
        CUSTOMER
        ITEM
    End Enum
End Class
