' Prepares the sale form when it loads. It sizes the form to the program window, sets up the bill
' data adapter, builds the order grid and applies fonts and language. It then fills the shift,
' employee and location labels and reads three feature switches from dorvolio_sys_config. A
' missing default location ends loading early, so those switches are never read. MY_PAINT draws
' divider lines on the middle and totals panels, placing them from the current sizes and margins
' of the panels beside them.
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Keyboard
Imports MySql.Data.MySqlClient
Imports System.ComponentModel
Imports CustomClass
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    Private Sub POS_SALE_RES_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The sale screen fills the program window: its layout stretches, its design size may not fit.
        If IsMdiChild Then AddHandler Shown, Sub() Size = MdiParent.Controls.OfType(Of MdiClient).First.ClientSize - New Size(Left, Top)
        TBL_CUS.Dock = DockStyle.Fill

        ' This runs before Initialize_DGV, which builds the qty, price and amount column formats
        ' from POS_DEC_QTY, POS_DEC_PRICE and POS_DEC_AMT.
        LOAD_DECIMAL_PLACE()
        DA_BILL = CustomModule.MySqlDataAdapter({"pos_bill", "pos_bill_det"}, "POS_BILL", New String() {}, DS_BILL)

        Initialize_TBL()
        Initialize_DGV()

        Load_Language(Me)

        ' The order-type buttons, the location prompt and the done and net labels get POS_FONT two
        ' units larger and bold. The other total labels keep the larger size in regular style.
        B_DINE_IN.Font = New Font(POS_FONT.FontFamily, POS_FONT.Size + 2, FontStyle.Bold)
        B_TAKE_AWAY.Font = New Font(POS_FONT.FontFamily, POS_FONT.Size + 2, FontStyle.Bold)
        L_SELECT_OTL.Font = New Font(POS_FONT.FontFamily, POS_FONT.Size + 2, FontStyle.Bold)

        L_DONE.Font = New Font(POS_FONT.FontFamily, POS_FONT.Size + 2, FontStyle.Bold)
        L_SUB.Font = New Font(POS_FONT.FontFamily, POS_FONT.Size + 2)
        L_DIS.Font = New Font(POS_FONT.FontFamily, POS_FONT.Size + 2)
        L_ST.Font = New Font(POS_FONT.FontFamily, POS_FONT.Size + 2)
        L_VAT.Font = New Font(POS_FONT.FontFamily, POS_FONT.Size + 2)
        L_SVC.Font = New Font(POS_FONT.FontFamily, POS_FONT.Size + 2)
        L_NET.Font = New Font(POS_FONT.FontFamily, POS_FONT.Size + 2, FontStyle.Bold)


        ' The caption prefix of these labels is their designer text before " : ".
        For Each L As Label In {L_SHIFT, L_EMP, L_LOC}
            ' Only a blank tag is filled, so a prefix already stored is kept. For example, text
            ' "Shift : Close" gives the prefix "Shift".
            If NullOK(L.Tag) = "" Then L.Tag = L.Text.Split(":"c)(0).Trim
        Next
        CaptionIfBlank(B_CUS_SEARCH, "Find") : CaptionIfBlank(B_CUS_ADD, "New") : CaptionIfBlank(B_CUS_EDIT, "Edit")
        CaptionIfBlank(B_CARD_SEARCH, "Find")
        ' Any pos_shift row with var_uid_in equal to UID and var_status "Open" marks the shift
        ' open. Only the row count decides the label.
        Dim dtShift As DataTable = GetTable("pos_shift T1", "var_id", Nothing, {"T1.var_uid_in", "=", UID, "AND", "T1.var_status", "=", "Open"}, Nothing, Nothing)
        If dtShift.Rows.Count > 0 Then
            L_SHIFT.Text = L_SHIFT.Tag & " : Open"
        Else
            L_SHIFT.Text = L_SHIFT.Tag & " : Close"
        End If

        L_EMP.Text = L_EMP.Tag & " : " & UID

        ' A NULL tin_default counts as 0. If several locations are flagged 1, only the first
        ' returned row's name is shown.
        Dim dtLoc As DataTable = GetTable("dorvolio_mt_loc T1", "T1.var_name", Nothing, {"COALESCE(T1.tin_default,0)", "=", 1}, Nothing, Nothing)
        If dtLoc.Rows.Count > 0 Then
            L_LOC.Text = L_LOC.Tag & " : " & dtLoc(0)(0)
        Else
            ' Returning here skips the configuration read below, so IsDelivery, API and
            ' BOOL_SPL_ITE keep whatever values they already hold.
            MsgBox("Please Set Default POS Location First.", MsgBoxStyle.Exclamation, "WARNING")
            Exit Sub
        End If

        Dim ARR As String() = {"POS_DELIVERY", "DELIVERY_API", "POS_SPL_ITE"}
        Dim dt As DataTable = GetTable("dorvolio_sys_config T1", "T1.var_name,T1.var_id", Nothing, {"T1.var_id", "IN", ARR}, Nothing, Nothing)
        ' Keys missing from dorvolio_sys_config leave their field at its default, and keys outside the
        ' three listed are ignored.
        For Each dr As DataRow In dt.Rows
            If dr("var_id") = "POS_DELIVERY" Then
                IsDelivery = ToBoolean(dr("var_name"))
            ElseIf dr("var_id") = "DELIVERY_API" Then
                API = dr("var_name")
            ElseIf dr("var_id") = "POS_SPL_ITE" Then
                BOOL_SPL_ITE = ToBoolean(dr("var_name"))
            End If

        Next

    End Sub
    ''' <summary>
    ''' Line positions are recomputed on every paint from the neighbouring panels' current size and
    ''' margins.
    ''' </summary>
    Private Sub MY_PAINT(sender As Object, e As PaintEventArgs) Handles TBL_MID.Paint, TBL_MENU_TOTAL.Paint
        Using BORDER_PEN As New Pen(COLOR_BORDER)
        If sender Is TBL_MID Then
            ' X is the column just left of P_DGV and its margins. For example, a width of 1000
            ' with P_DGV at 400 and margins of 3 and 3 gives X = 593. Y is the top of the P_TOTAL
            ' band including its margins.
            Dim X As Integer = TBL_MID.Width - P_DGV.Width - P_DGV.Margin.Left - P_DGV.Margin.Right - 1
            Dim Y As Integer = TBL_MID.Height - P_TOTAL.Height - P_TOTAL.Margin.Top - P_TOTAL.Margin.Bottom

            e.Graphics.DrawLine(BORDER_PEN, X, 0, X, TBL_MID.Height)

            ' The horizontal line runs from the vertical divider to the right edge at height Y.
            e.Graphics.DrawLine(BORDER_PEN, X, Y, TBL_MID.Width, Y)

        ElseIf sender Is TBL_ITE Then
            e.Graphics.DrawLine(BORDER_PEN, 0, TBL_ITE.Height - P_TOTAL.Height - P_TOTAL.Margin.Bottom - 1, TBL_ITE.Width, TBL_ITE.Height - P_TOTAL.Height - P_TOTAL.Margin.Bottom - 1)

        ElseIf sender Is TBL_MENU_TOTAL Then
            ' Draws the left edge, a divider just right of B_DIS and its left margin, and a rule
            ' under the B_DIS row.
            e.Graphics.DrawLine(BORDER_PEN, 0, 0, 0, TBL_MENU_TOTAL.Height)
            e.Graphics.DrawLine(BORDER_PEN, B_DIS.Width + B_DIS.Margin.Left, 0, B_DIS.Width + B_DIS.Margin.Left, TBL_MENU_TOTAL.Height)
            e.Graphics.DrawLine(BORDER_PEN, 0, B_DIS.Height, TBL_MENU_TOTAL.Width, B_DIS.Height)

        End If
        End Using
    End Sub

    Public Sub Initialize_DGV()
        DGV.RowsDefaultCellStyle.SelectionBackColor = POS_COLOR4
        DGV.RowsDefaultCellStyle.SelectionForeColor = POS_COLOR2

        ' An image absent under the startup folder gives a blank 1x1 bitmap (SafeImageFromFile).
        BM_MIN = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\" & "MINUS.PNG")
        BM_PLUS = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\" & "PLUS.PNG")
        BM_DEL = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\" & "DELETE.PNG")
        With DGV
            .Columns.Add("int_line", "")
            .Columns.Add("int_line_main", "")
            .Columns.Add("int_line_dgv", "No.")
            .Columns.Add("var_itemid", "")
            .Columns.Add("var_itemname", "Description")
            .Columns.Add("var_uomid", "UOM")
            .Columns.Add("dou_qty", "QTY")
            .Columns.Add("dou_price", "Price")
            .Columns.Add("dou_disdol", "Discount")
            .Columns.Add("dou_afterdis", "Total")
            .Columns.Add("tin_addon", "")
            .Columns.Add("dou_print", "")
            ' Hidden columns keep per-line data such as line keys, item id and add-on flag in each
            ' row without showing it.
            .Columns("dou_print").Visible = False
            .Columns("var_itemid").Visible = False
            .Columns("tin_addon").Visible = False
            .Columns("int_line").Visible = False
            .Columns("int_line_main").Visible = False
            'IMAGE

            Dim IMG_COL As DataGridViewImageColumn = New DataGridViewImageColumn
            IMG_COL.ImageLayout = DataGridViewImageCellLayout.Zoom
            ' A Nothing NullValue leaves empty image cells blank instead of showing the grid's
            ' default missing-image icon.
            IMG_COL.DefaultCellStyle.NullValue = Nothing
            IMG_COL.Name = "IMG"
            IMG_COL.HeaderText = ""
            .Columns.Add(IMG_COL)

            IMG_COL = New DataGridViewImageColumn
            IMG_COL.ImageLayout = DataGridViewImageCellLayout.Zoom
            IMG_COL.DefaultCellStyle.NullValue = Nothing
            IMG_COL.Name = "QTY_MIN"
            IMG_COL.HeaderText = ""
            .Columns.Add(IMG_COL)

            IMG_COL = New DataGridViewImageColumn
            IMG_COL.ImageLayout = DataGridViewImageCellLayout.Zoom
            IMG_COL.DefaultCellStyle.NullValue = Nothing
            IMG_COL.Name = "QTY_PLUS"
            IMG_COL.HeaderText = ""
            .Columns.Add(IMG_COL)
            .Columns.Add("ISSEND", "")

            ' Stops a bound data source from adding its own columns beside these.
            .AutoGenerateColumns = False
        End With

        ' Display indexes are applied in column order, and each assignment shifts the other
        ' columns, so the numbers are not final positions. QTY_MIN takes 4 after dou_qty, which
        ' pushes dou_qty to 5. ISSEND takes 0 last, which moves every other column one place
        ' right. The visible order ends as ISSEND, No., Description, UOM, minus, QTY, plus, Price,
        ' Discount, Total, IMG.
        For Each C As DataGridViewColumn In DGV.Columns
            ' Header clicks never reorder the bill lines.
            C.SortMode = DataGridViewColumnSortMode.NotSortable
            Select Case C.Name
                Case "ISSEND"

                    C.Width = 5
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.DefaultCellStyle.ForeColor = POS_COLOR2
                    C.DefaultCellStyle.Font = New Font("Segoe UI", 10)
                    C.DisplayIndex = 0
                Case "int_line_dgv"

                    C.Width = 35
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.DefaultCellStyle.ForeColor = POS_COLOR2
                    C.DefaultCellStyle.Font = New Font("Segoe UI", 10)
                    C.DisplayIndex = 1
                Case "var_itemname"

                    C.DisplayIndex = 2
                    C.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    C.DefaultCellStyle.Font = New Font("Khmer OS System", 10)
                Case "var_uomid"

                    C.Width = 60
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.DefaultCellStyle.ForeColor = POS_COLOR1

                    C.DefaultCellStyle.Font = New Font("Khmer OS System", 10, FontStyle.Underline)
                    C.DisplayIndex = 3
                Case "dou_qty"

                    C.Width = 60
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ' With POS_DEC_QTY = 2 the format is N2, so 1234.5 shows as 1,234.50 with
                    ' grouping taken from the current culture.
                    C.DefaultCellStyle.Format = "N" & POS_DEC_QTY
                    C.DefaultCellStyle.ForeColor = POS_COLOR1
                    C.DefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Underline)
                    C.DisplayIndex = 4
                Case "dou_price"

                    C.Width = 70
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.DefaultCellStyle.Format = "N" & POS_DEC_PRICE
                    C.DefaultCellStyle.ForeColor = POS_COLOR1
                    C.DefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Underline)
                    C.DisplayIndex = 7
                Case "dou_disdol"

                    C.Width = 70
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.DefaultCellStyle.Format = "N" & POS_DEC_AMT
                    C.DefaultCellStyle.ForeColor = POS_COLOR1
                    C.DefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Underline)
                    C.DisplayIndex = 8
                Case "dou_afterdis"

                    C.Width = 70
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    C.DefaultCellStyle.Format = "N" & POS_DEC_AMT
                    C.DefaultCellStyle.Font = New Font("Segoe UI", 10)
                    C.DisplayIndex = 9
                Case "IMG", "QTY_PLUS", "QTY_MIN"

                    C.Width = 40
                    C.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    C.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    If C.Name = "QTY_MIN" Then
                        C.DisplayIndex = 4
                    ElseIf C.Name = "QTY_PLUS" Then
                        C.DisplayIndex = 6
                    ElseIf C.Name = "IMG" Then
                        C.DisplayIndex = 10

                    End If


            End Select
        Next
        DGV.ColumnHeadersDefaultCellStyle.BackColor = POS_COLOR1
        DGV.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        DGV.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 10)

        ' Cells draw no border on any side.
        DGV.AdvancedCellBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.None
        DGV.AdvancedCellBorderStyle.Right = DataGridViewAdvancedCellBorderStyle.None
        DGV.AdvancedCellBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None
        DGV.AdvancedCellBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None

    End Sub
End Class
