Partial Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_SALE_RES))
        Me.TouchKeyboard1 = New DevComponents.DotNetBar.Keyboard.TouchKeyboard()
        Me.TBL_MID = New CustomClass.MyTableLayoutPanel()
        Me.P_DGV = New System.Windows.Forms.Panel()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.TBL_BILL = New CustomClass.MyTableLayoutPanel()
        Me.MyMenu1 = New CustomClass.MyMenu()
        Me.P_TOTAL = New System.Windows.Forms.Panel()
        Me.TBL_MENU_TOTAL = New CustomClass.MyTableLayoutPanel()
        Me.B_VAT = New CustomClass.MyMenu()
        Me.B_SVC = New CustomClass.MyMenu()
        Me.B_ST = New CustomClass.MyMenu()
        Me.B_DIS = New CustomClass.MyMenu()
        Me.MyTableLayoutPanel2 = New CustomClass.MyTableLayoutPanel()
        Me.T_NET = New System.Windows.Forms.Label()
        Me.L_NET = New System.Windows.Forms.Label()
        Me.T_ST = New System.Windows.Forms.Label()
        Me.L_ST = New System.Windows.Forms.Label()
        Me.T_DIS = New System.Windows.Forms.Label()
        Me.L_DIS = New System.Windows.Forms.Label()
        Me.T_SUB = New System.Windows.Forms.Label()
        Me.L_SUB = New System.Windows.Forms.Label()
        Me.L_VAT = New System.Windows.Forms.Label()
        Me.T_VAT = New System.Windows.Forms.Label()
        Me.L_SVC = New System.Windows.Forms.Label()
        Me.T_SVC = New System.Windows.Forms.Label()
        Me.P_LEFT = New System.Windows.Forms.Panel()
        Me.P_TOP_RIGHT = New System.Windows.Forms.Panel()
        Me.B_SEARCH = New System.Windows.Forms.PictureBox()
        Me.TBL_USER = New CustomClass.MyTableLayoutPanel()
        Me.L_LOC = New System.Windows.Forms.Label()
        Me.L_EMP = New System.Windows.Forms.Label()
        Me.L_SHIFT = New System.Windows.Forms.Label()
        Me.T_SEARCH = New System.Windows.Forms.TextBox()
        Me.P_FULL = New System.Windows.Forms.PictureBox()
        Me.L_SEARCH = New System.Windows.Forms.Label()
        Me.P_TOP_LEFT = New System.Windows.Forms.Panel()
        Me.TBL_TYPE = New CustomClass.MyTableLayoutPanel()
        Me.B_TAKE_AWAY = New System.Windows.Forms.Label()
        Me.B_DINE_IN = New System.Windows.Forms.Label()
        Me.TBL_CUS = New CustomClass.MyTableLayoutPanel()
        Me.B_CARD_EDIT = New System.Windows.Forms.PictureBox()
        Me.B_CUS_EDIT = New System.Windows.Forms.PictureBox()
        Me.B_CARD_ADD = New System.Windows.Forms.PictureBox()
        Me.B_CUS_ADD = New System.Windows.Forms.PictureBox()
        Me.B_CARD_SEARCH = New System.Windows.Forms.PictureBox()
        Me.B_CUS_SEARCH = New System.Windows.Forms.PictureBox()
        Me.T_CARD = New System.Windows.Forms.TextBox()
        Me.T_CUS = New System.Windows.Forms.TextBox()
        Me.L_CARD = New System.Windows.Forms.Label()
        Me.L_CUS = New System.Windows.Forms.Label()
        Me.T_COUNT = New System.Windows.Forms.TextBox()
        Me.T_OTL = New System.Windows.Forms.TextBox()
        Me.L_COUNT = New System.Windows.Forms.Label()
        Me.L_OTL = New System.Windows.Forms.Label()
        Me.L_DONE = New CustomClass.MyMenu()
        Me.MyTableLayoutPanel1 = New CustomClass.MyTableLayoutPanel()
        Me.TBL_MENU_BUTTOM = New CustomClass.MyTableLayoutPanel()
        Me.B_DRAWER = New CustomClass.MyMenu()
        Me.B_STAFF = New CustomClass.MyMenu()
        Me.B_BILL = New CustomClass.MyMenu()
        Me.B_VOID = New CustomClass.MyMenu()
        Me.B_TENDER = New CustomClass.MyMenu()
        Me.B_REPRINT = New CustomClass.MyMenu()
        Me.LBL_ORDER = New CustomClass.MyMenu()
        Me.B_BREAK_ITE = New CustomClass.MyMenu()
        Me.B_CHA_ITE = New CustomClass.MyMenu()
        Me.B_TSF_ITE = New CustomClass.MyMenu()
        Me.B_SPL_BILL = New CustomClass.MyMenu()
        Me.TBL_MID.SuspendLayout()
        Me.P_DGV.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBL_BILL.SuspendLayout()
        Me.P_TOTAL.SuspendLayout()
        Me.TBL_MENU_TOTAL.SuspendLayout()
        Me.MyTableLayoutPanel2.SuspendLayout()
        Me.P_TOP_RIGHT.SuspendLayout()
        CType(Me.B_SEARCH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBL_USER.SuspendLayout()
        CType(Me.P_FULL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.P_TOP_LEFT.SuspendLayout()
        Me.TBL_TYPE.SuspendLayout()
        Me.TBL_CUS.SuspendLayout()
        CType(Me.B_CARD_EDIT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_CUS_EDIT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_CARD_ADD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_CUS_ADD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_CARD_SEARCH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_CUS_SEARCH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MyTableLayoutPanel1.SuspendLayout()
        Me.TBL_MENU_BUTTOM.SuspendLayout()
        Me.SuspendLayout()
        '
        'TouchKeyboard1
        '
        Me.TouchKeyboard1.FloatingLocation = New System.Drawing.Point(0, 0)
        Me.TouchKeyboard1.Location = New System.Drawing.Point(0, 0)
        Me.TouchKeyboard1.Text = ""
        '
        'TBL_MID
        '
        Me.TBL_MID.ColumnCount = 2
        Me.TBL_MID.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL_MID.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 600.0!))
        Me.TBL_MID.Controls.Add(Me.P_DGV, 1, 1)
        Me.TBL_MID.Controls.Add(Me.P_TOTAL, 1, 2)
        Me.TBL_MID.Controls.Add(Me.P_LEFT, 0, 1)
        Me.TBL_MID.Controls.Add(Me.P_TOP_RIGHT, 1, 0)
        Me.TBL_MID.Controls.Add(Me.P_TOP_LEFT, 0, 0)
        Me.TBL_MID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBL_MID.Location = New System.Drawing.Point(0, 0)
        Me.TBL_MID.Margin = New System.Windows.Forms.Padding(0)
        Me.TBL_MID.Name = "TBL_MID"
        Me.TBL_MID.RowCount = 3
        Me.TBL_MID.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBL_MID.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL_MID.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBL_MID.Size = New System.Drawing.Size(1284, 679)
        Me.TBL_MID.TabIndex = 5
        '
        'P_DGV
        '
        Me.P_DGV.Controls.Add(Me.DGV)
        Me.P_DGV.Controls.Add(Me.TBL_BILL)
        Me.P_DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P_DGV.Location = New System.Drawing.Point(684, 80)
        Me.P_DGV.Margin = New System.Windows.Forms.Padding(0)
        Me.P_DGV.Name = "P_DGV"
        Me.P_DGV.Size = New System.Drawing.Size(600, 399)
        Me.P_DGV.TabIndex = 0
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeColumns = False
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.ColumnHeadersHeight = 35
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.EnableHeadersVisualStyles = False
        Me.DGV.GridColor = System.Drawing.SystemColors.Control
        Me.DGV.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV.Location = New System.Drawing.Point(0, 35)
        Me.DGV.Margin = New System.Windows.Forms.Padding(0)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV.RowHeadersVisible = False
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.DGV.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DGV.RowTemplate.Height = 40
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV.ShowButtonImage = Nothing
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(600, 364)
        Me.DGV.TabIndex = 1
        '
        'TBL_BILL
        '
        Me.TBL_BILL.ColumnCount = 1
        Me.TBL_BILL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL_BILL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBL_BILL.Controls.Add(Me.MyMenu1, 0, 0)
        Me.TBL_BILL.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBL_BILL.Location = New System.Drawing.Point(0, 0)
        Me.TBL_BILL.Margin = New System.Windows.Forms.Padding(0)
        Me.TBL_BILL.Name = "TBL_BILL"
        Me.TBL_BILL.RowCount = 1
        Me.TBL_BILL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL_BILL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TBL_BILL.Size = New System.Drawing.Size(600, 35)
        Me.TBL_BILL.TabIndex = 0
        '
        'MyMenu1
        '
        Me.MyMenu1.BACK_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyMenu1.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyMenu1.BackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyMenu1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyMenu1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MyMenu1.ForeColor = System.Drawing.Color.White
        Me.MyMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MyMenu1.Margin = New System.Windows.Forms.Padding(0)
        Me.MyMenu1.Name = "MyMenu1"
        Me.MyMenu1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.MyMenu1.Size = New System.Drawing.Size(600, 35)
        Me.MyMenu1.TabIndex = 8
        Me.MyMenu1.Text = "Bill 1"
        Me.MyMenu1.TEXT_COLOR1 = System.Drawing.Color.White
        Me.MyMenu1.TEXT_COLOR2 = System.Drawing.Color.White
        Me.MyMenu1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'P_TOTAL
        '
        Me.P_TOTAL.Controls.Add(Me.TBL_MENU_TOTAL)
        Me.P_TOTAL.Controls.Add(Me.MyTableLayoutPanel2)
        Me.P_TOTAL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P_TOTAL.Location = New System.Drawing.Point(696, 480)
        Me.P_TOTAL.Margin = New System.Windows.Forms.Padding(12, 1, 0, 0)
        Me.P_TOTAL.Name = "P_TOTAL"
        Me.P_TOTAL.Size = New System.Drawing.Size(588, 199)
        Me.P_TOTAL.TabIndex = 1
        '
        'TBL_MENU_TOTAL
        '
        Me.TBL_MENU_TOTAL.ColumnCount = 2
        Me.TBL_MENU_TOTAL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL_MENU_TOTAL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL_MENU_TOTAL.Controls.Add(Me.B_VAT, 1, 1)
        Me.TBL_MENU_TOTAL.Controls.Add(Me.B_SVC, 0, 1)
        Me.TBL_MENU_TOTAL.Controls.Add(Me.B_ST, 1, 0)
        Me.TBL_MENU_TOTAL.Controls.Add(Me.B_DIS, 0, 0)
        Me.TBL_MENU_TOTAL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBL_MENU_TOTAL.Location = New System.Drawing.Point(281, 0)
        Me.TBL_MENU_TOTAL.Name = "TBL_MENU_TOTAL"
        Me.TBL_MENU_TOTAL.RowCount = 2
        Me.TBL_MENU_TOTAL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL_MENU_TOTAL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL_MENU_TOTAL.Size = New System.Drawing.Size(307, 199)
        Me.TBL_MENU_TOTAL.TabIndex = 1
        '
        'B_VAT
        '
        Me.B_VAT.BACK_COLOR1 = System.Drawing.Color.White
        Me.B_VAT.BACK_COLOR2 = System.Drawing.Color.White
        Me.B_VAT.BackColor = System.Drawing.Color.White
        Me.B_VAT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_VAT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_VAT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_VAT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_VAT.Image = CType(resources.GetObject("B_VAT.Image"), System.Drawing.Image)
        Me.B_VAT.Location = New System.Drawing.Point(154, 99)
        Me.B_VAT.Margin = New System.Windows.Forms.Padding(1, 0, 0, 1)
        Me.B_VAT.Name = "B_VAT"
        Me.B_VAT.Size = New System.Drawing.Size(153, 99)
        Me.B_VAT.TabIndex = 7
        Me.B_VAT.Text = "VAT"
        Me.B_VAT.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_VAT.TEXT_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_VAT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'B_SVC
        '
        Me.B_SVC.BACK_COLOR1 = System.Drawing.Color.White
        Me.B_SVC.BACK_COLOR2 = System.Drawing.Color.White
        Me.B_SVC.BackColor = System.Drawing.Color.White
        Me.B_SVC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_SVC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_SVC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SVC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_SVC.Image = CType(resources.GetObject("B_SVC.Image"), System.Drawing.Image)
        Me.B_SVC.Location = New System.Drawing.Point(1, 99)
        Me.B_SVC.Margin = New System.Windows.Forms.Padding(1, 0, 0, 1)
        Me.B_SVC.Name = "B_SVC"
        Me.B_SVC.Size = New System.Drawing.Size(152, 99)
        Me.B_SVC.TabIndex = 6
        Me.B_SVC.Text = "Service Charge"
        Me.B_SVC.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_SVC.TEXT_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_SVC.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'B_ST
        '
        Me.B_ST.BACK_COLOR1 = System.Drawing.Color.White
        Me.B_ST.BACK_COLOR2 = System.Drawing.Color.White
        Me.B_ST.BackColor = System.Drawing.Color.White
        Me.B_ST.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_ST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_ST.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_ST.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_ST.Image = CType(resources.GetObject("B_ST.Image"), System.Drawing.Image)
        Me.B_ST.Location = New System.Drawing.Point(154, 0)
        Me.B_ST.Margin = New System.Windows.Forms.Padding(1, 0, 0, 1)
        Me.B_ST.Name = "B_ST"
        Me.B_ST.Size = New System.Drawing.Size(153, 98)
        Me.B_ST.TabIndex = 5
        Me.B_ST.Text = "Specific Tax"
        Me.B_ST.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_ST.TEXT_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_ST.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'B_DIS
        '
        Me.B_DIS.BACK_COLOR1 = System.Drawing.Color.White
        Me.B_DIS.BACK_COLOR2 = System.Drawing.Color.White
        Me.B_DIS.BackColor = System.Drawing.Color.White
        Me.B_DIS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_DIS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_DIS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_DIS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_DIS.Image = CType(resources.GetObject("B_DIS.Image"), System.Drawing.Image)
        Me.B_DIS.Location = New System.Drawing.Point(1, 0)
        Me.B_DIS.Margin = New System.Windows.Forms.Padding(1, 0, 0, 1)
        Me.B_DIS.Name = "B_DIS"
        Me.B_DIS.Size = New System.Drawing.Size(152, 98)
        Me.B_DIS.TabIndex = 4
        Me.B_DIS.Text = "Discount"
        Me.B_DIS.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_DIS.TEXT_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_DIS.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'MyTableLayoutPanel2
        '
        Me.MyTableLayoutPanel2.ColumnCount = 2
        Me.MyTableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MyTableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.MyTableLayoutPanel2.Controls.Add(Me.T_NET, 1, 5)
        Me.MyTableLayoutPanel2.Controls.Add(Me.L_NET, 0, 5)
        Me.MyTableLayoutPanel2.Controls.Add(Me.T_ST, 1, 2)
        Me.MyTableLayoutPanel2.Controls.Add(Me.L_ST, 0, 2)
        Me.MyTableLayoutPanel2.Controls.Add(Me.T_DIS, 1, 1)
        Me.MyTableLayoutPanel2.Controls.Add(Me.L_DIS, 0, 1)
        Me.MyTableLayoutPanel2.Controls.Add(Me.T_SUB, 1, 0)
        Me.MyTableLayoutPanel2.Controls.Add(Me.L_SUB, 0, 0)
        Me.MyTableLayoutPanel2.Controls.Add(Me.L_VAT, 0, 3)
        Me.MyTableLayoutPanel2.Controls.Add(Me.T_VAT, 1, 3)
        Me.MyTableLayoutPanel2.Controls.Add(Me.L_SVC, 0, 4)
        Me.MyTableLayoutPanel2.Controls.Add(Me.T_SVC, 1, 4)
        Me.MyTableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.MyTableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.MyTableLayoutPanel2.Name = "MyTableLayoutPanel2"
        Me.MyTableLayoutPanel2.RowCount = 6
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MyTableLayoutPanel2.Size = New System.Drawing.Size(281, 199)
        Me.MyTableLayoutPanel2.TabIndex = 0
        '
        'T_NET
        '
        Me.T_NET.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_NET.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NET.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.T_NET.Location = New System.Drawing.Point(181, 165)
        Me.T_NET.Margin = New System.Windows.Forms.Padding(0)
        Me.T_NET.Name = "T_NET"
        Me.T_NET.Size = New System.Drawing.Size(100, 34)
        Me.T_NET.TabIndex = 11
        Me.T_NET.Text = "0.00"
        Me.T_NET.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_NET
        '
        Me.L_NET.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_NET.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NET.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_NET.Location = New System.Drawing.Point(0, 165)
        Me.L_NET.Margin = New System.Windows.Forms.Padding(0)
        Me.L_NET.Name = "L_NET"
        Me.L_NET.Size = New System.Drawing.Size(181, 34)
        Me.L_NET.TabIndex = 10
        Me.L_NET.Text = "Grand Total"
        Me.L_NET.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ST
        '
        Me.T_ST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_ST.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ST.Location = New System.Drawing.Point(181, 66)
        Me.T_ST.Margin = New System.Windows.Forms.Padding(0)
        Me.T_ST.Name = "T_ST"
        Me.T_ST.Size = New System.Drawing.Size(100, 33)
        Me.T_ST.TabIndex = 5
        Me.T_ST.Text = "0.00"
        Me.T_ST.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_ST
        '
        Me.L_ST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_ST.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ST.Location = New System.Drawing.Point(0, 66)
        Me.L_ST.Margin = New System.Windows.Forms.Padding(0)
        Me.L_ST.Name = "L_ST"
        Me.L_ST.Size = New System.Drawing.Size(181, 33)
        Me.L_ST.TabIndex = 4
        Me.L_ST.Text = "Specific Tax"
        Me.L_ST.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DIS
        '
        Me.T_DIS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_DIS.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DIS.Location = New System.Drawing.Point(181, 33)
        Me.T_DIS.Margin = New System.Windows.Forms.Padding(0)
        Me.T_DIS.Name = "T_DIS"
        Me.T_DIS.Size = New System.Drawing.Size(100, 33)
        Me.T_DIS.TabIndex = 3
        Me.T_DIS.Text = "0.00"
        Me.T_DIS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_DIS
        '
        Me.L_DIS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_DIS.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DIS.Location = New System.Drawing.Point(0, 33)
        Me.L_DIS.Margin = New System.Windows.Forms.Padding(0)
        Me.L_DIS.Name = "L_DIS"
        Me.L_DIS.Size = New System.Drawing.Size(181, 33)
        Me.L_DIS.TabIndex = 2
        Me.L_DIS.Text = "Discount"
        Me.L_DIS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_SUB
        '
        Me.T_SUB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_SUB.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SUB.Location = New System.Drawing.Point(181, 0)
        Me.T_SUB.Margin = New System.Windows.Forms.Padding(0)
        Me.T_SUB.Name = "T_SUB"
        Me.T_SUB.Size = New System.Drawing.Size(100, 33)
        Me.T_SUB.TabIndex = 1
        Me.T_SUB.Text = "0.00"
        Me.T_SUB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_SUB
        '
        Me.L_SUB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_SUB.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SUB.Location = New System.Drawing.Point(0, 0)
        Me.L_SUB.Margin = New System.Windows.Forms.Padding(0)
        Me.L_SUB.Name = "L_SUB"
        Me.L_SUB.Size = New System.Drawing.Size(181, 33)
        Me.L_SUB.TabIndex = 0
        Me.L_SUB.Text = "Total"
        Me.L_SUB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_VAT
        '
        Me.L_VAT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_VAT.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_VAT.Location = New System.Drawing.Point(0, 99)
        Me.L_VAT.Margin = New System.Windows.Forms.Padding(0)
        Me.L_VAT.Name = "L_VAT"
        Me.L_VAT.Size = New System.Drawing.Size(181, 33)
        Me.L_VAT.TabIndex = 8
        Me.L_VAT.Text = "VAT Tax"
        Me.L_VAT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_VAT
        '
        Me.T_VAT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_VAT.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_VAT.Location = New System.Drawing.Point(181, 99)
        Me.T_VAT.Margin = New System.Windows.Forms.Padding(0)
        Me.T_VAT.Name = "T_VAT"
        Me.T_VAT.Size = New System.Drawing.Size(100, 33)
        Me.T_VAT.TabIndex = 9
        Me.T_VAT.Text = "0.00"
        Me.T_VAT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_SVC
        '
        Me.L_SVC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_SVC.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SVC.Location = New System.Drawing.Point(0, 132)
        Me.L_SVC.Margin = New System.Windows.Forms.Padding(0)
        Me.L_SVC.Name = "L_SVC"
        Me.L_SVC.Size = New System.Drawing.Size(181, 33)
        Me.L_SVC.TabIndex = 6
        Me.L_SVC.Text = "Service Charge"
        Me.L_SVC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_SVC
        '
        Me.T_SVC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_SVC.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SVC.Location = New System.Drawing.Point(181, 132)
        Me.T_SVC.Margin = New System.Windows.Forms.Padding(0)
        Me.T_SVC.Name = "T_SVC"
        Me.T_SVC.Size = New System.Drawing.Size(100, 33)
        Me.T_SVC.TabIndex = 7
        Me.T_SVC.Text = "0.00"
        Me.T_SVC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'P_LEFT
        '
        Me.P_LEFT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P_LEFT.Location = New System.Drawing.Point(0, 80)
        Me.P_LEFT.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.P_LEFT.Name = "P_LEFT"
        Me.TBL_MID.SetRowSpan(Me.P_LEFT, 2)
        Me.P_LEFT.Size = New System.Drawing.Size(683, 599)
        Me.P_LEFT.TabIndex = 2
        '
        'P_TOP_RIGHT
        '
        Me.P_TOP_RIGHT.Controls.Add(Me.B_SEARCH)
        Me.P_TOP_RIGHT.Controls.Add(Me.TBL_USER)
        Me.P_TOP_RIGHT.Controls.Add(Me.T_SEARCH)
        Me.P_TOP_RIGHT.Controls.Add(Me.P_FULL)
        Me.P_TOP_RIGHT.Controls.Add(Me.L_SEARCH)
        Me.P_TOP_RIGHT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P_TOP_RIGHT.Location = New System.Drawing.Point(684, 0)
        Me.P_TOP_RIGHT.Margin = New System.Windows.Forms.Padding(0)
        Me.P_TOP_RIGHT.Name = "P_TOP_RIGHT"
        Me.P_TOP_RIGHT.Size = New System.Drawing.Size(600, 80)
        Me.P_TOP_RIGHT.TabIndex = 3
        '
        'B_SEARCH
        '
        Me.B_SEARCH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_SEARCH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_SEARCH.Image = CType(resources.GetObject("B_SEARCH.Image"), System.Drawing.Image)
        Me.B_SEARCH.Location = New System.Drawing.Point(304, 40)
        Me.B_SEARCH.Name = "B_SEARCH"
        Me.B_SEARCH.Size = New System.Drawing.Size(40, 40)
        Me.B_SEARCH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_SEARCH.TabIndex = 14
        Me.B_SEARCH.TabStop = False
        '
        'TBL_USER
        '
        Me.TBL_USER.ColumnCount = 1
        Me.TBL_USER.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL_USER.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBL_USER.Controls.Add(Me.L_LOC, 0, 2)
        Me.TBL_USER.Controls.Add(Me.L_EMP, 0, 1)
        Me.TBL_USER.Controls.Add(Me.L_SHIFT, 0, 0)
        Me.TBL_USER.Dock = System.Windows.Forms.DockStyle.Right
        Me.TBL_USER.Location = New System.Drawing.Point(342, 0)
        Me.TBL_USER.Name = "TBL_USER"
        Me.TBL_USER.RowCount = 3
        Me.TBL_USER.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TBL_USER.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TBL_USER.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TBL_USER.Size = New System.Drawing.Size(158, 80)
        Me.TBL_USER.TabIndex = 10
        '
        'L_LOC
        '
        Me.L_LOC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_LOC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_LOC.Location = New System.Drawing.Point(0, 52)
        Me.L_LOC.Margin = New System.Windows.Forms.Padding(0)
        Me.L_LOC.Name = "L_LOC"
        Me.L_LOC.Size = New System.Drawing.Size(158, 28)
        Me.L_LOC.TabIndex = 2
        Me.L_LOC.Text = "Branch : Central"
        Me.L_LOC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_EMP
        '
        Me.L_EMP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_EMP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_EMP.Location = New System.Drawing.Point(0, 26)
        Me.L_EMP.Margin = New System.Windows.Forms.Padding(0)
        Me.L_EMP.Name = "L_EMP"
        Me.L_EMP.Size = New System.Drawing.Size(158, 26)
        Me.L_EMP.TabIndex = 1
        Me.L_EMP.Text = "Cashier : John"
        Me.L_EMP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_SHIFT
        '
        Me.L_SHIFT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_SHIFT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SHIFT.Location = New System.Drawing.Point(0, 0)
        Me.L_SHIFT.Margin = New System.Windows.Forms.Padding(0)
        Me.L_SHIFT.Name = "L_SHIFT"
        Me.L_SHIFT.Size = New System.Drawing.Size(158, 26)
        Me.L_SHIFT.TabIndex = 0
        Me.L_SHIFT.Text = "Shift Status : Open"
        Me.L_SHIFT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_SEARCH
        '
        Me.T_SEARCH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_SEARCH.Font = New System.Drawing.Font("Khmer OS System", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SEARCH.Location = New System.Drawing.Point(104, 45)
        Me.T_SEARCH.Name = "T_SEARCH"
        Me.T_SEARCH.Size = New System.Drawing.Size(196, 31)
        Me.T_SEARCH.TabIndex = 13
        '
        'P_FULL
        '
        Me.P_FULL.Dock = System.Windows.Forms.DockStyle.Right
        Me.P_FULL.Image = CType(resources.GetObject("P_FULL.Image"), System.Drawing.Image)
        Me.P_FULL.Location = New System.Drawing.Point(500, 0)
        Me.P_FULL.Margin = New System.Windows.Forms.Padding(10)
        Me.P_FULL.Name = "P_FULL"
        Me.P_FULL.Size = New System.Drawing.Size(100, 80)
        Me.P_FULL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.P_FULL.TabIndex = 6
        Me.P_FULL.TabStop = False
        '
        'L_SEARCH
        '
        Me.L_SEARCH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_SEARCH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.L_SEARCH.Location = New System.Drawing.Point(3, 45)
        Me.L_SEARCH.Name = "L_SEARCH"
        Me.L_SEARCH.Size = New System.Drawing.Size(95, 29)
        Me.L_SEARCH.TabIndex = 12
        Me.L_SEARCH.Text = "Scan Product"
        Me.L_SEARCH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'P_TOP_LEFT
        '
        Me.P_TOP_LEFT.Controls.Add(Me.TBL_TYPE)
        Me.P_TOP_LEFT.Controls.Add(Me.TBL_CUS)
        Me.P_TOP_LEFT.Controls.Add(Me.L_DONE)
        Me.P_TOP_LEFT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P_TOP_LEFT.Location = New System.Drawing.Point(0, 0)
        Me.P_TOP_LEFT.Margin = New System.Windows.Forms.Padding(0)
        Me.P_TOP_LEFT.Name = "P_TOP_LEFT"
        Me.P_TOP_LEFT.Size = New System.Drawing.Size(684, 80)
        Me.P_TOP_LEFT.TabIndex = 4
        '
        'TBL_TYPE
        '
        Me.TBL_TYPE.ColumnCount = 2
        Me.TBL_TYPE.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL_TYPE.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL_TYPE.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBL_TYPE.Controls.Add(Me.B_TAKE_AWAY, 0, 0)
        Me.TBL_TYPE.Controls.Add(Me.B_DINE_IN, 0, 0)
        Me.TBL_TYPE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBL_TYPE.Location = New System.Drawing.Point(552, 0)
        Me.TBL_TYPE.Margin = New System.Windows.Forms.Padding(0)
        Me.TBL_TYPE.Name = "TBL_TYPE"
        Me.TBL_TYPE.RowCount = 1
        Me.TBL_TYPE.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL_TYPE.Size = New System.Drawing.Size(132, 80)
        Me.TBL_TYPE.TabIndex = 12
        '
        'B_TAKE_AWAY
        '
        Me.B_TAKE_AWAY.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.B_TAKE_AWAY.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_TAKE_AWAY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_TAKE_AWAY.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_TAKE_AWAY.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_TAKE_AWAY.Location = New System.Drawing.Point(66, 10)
        Me.B_TAKE_AWAY.Margin = New System.Windows.Forms.Padding(0, 10, 10, 10)
        Me.B_TAKE_AWAY.Name = "B_TAKE_AWAY"
        Me.B_TAKE_AWAY.Size = New System.Drawing.Size(56, 60)
        Me.B_TAKE_AWAY.TabIndex = 2
        Me.B_TAKE_AWAY.Text = "Take Away"
        Me.B_TAKE_AWAY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'B_DINE_IN
        '
        Me.B_DINE_IN.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_DINE_IN.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_DINE_IN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_DINE_IN.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_DINE_IN.ForeColor = System.Drawing.Color.White
        Me.B_DINE_IN.Location = New System.Drawing.Point(10, 10)
        Me.B_DINE_IN.Margin = New System.Windows.Forms.Padding(10, 10, 0, 10)
        Me.B_DINE_IN.Name = "B_DINE_IN"
        Me.B_DINE_IN.Size = New System.Drawing.Size(56, 60)
        Me.B_DINE_IN.TabIndex = 0
        Me.B_DINE_IN.Text = "Dine In"
        Me.B_DINE_IN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TBL_CUS
        '
        Me.TBL_CUS.ColumnCount = 7
        Me.TBL_CUS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TBL_CUS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL_CUS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBL_CUS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL_CUS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBL_CUS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBL_CUS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBL_CUS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBL_CUS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBL_CUS.Controls.Add(Me.B_CARD_EDIT, 6, 1)
        Me.TBL_CUS.Controls.Add(Me.B_CUS_EDIT, 6, 0)
        Me.TBL_CUS.Controls.Add(Me.B_CARD_ADD, 5, 1)
        Me.TBL_CUS.Controls.Add(Me.B_CUS_ADD, 5, 0)
        Me.TBL_CUS.Controls.Add(Me.B_CARD_SEARCH, 4, 1)
        Me.TBL_CUS.Controls.Add(Me.B_CUS_SEARCH, 4, 0)
        Me.TBL_CUS.Controls.Add(Me.T_CARD, 3, 1)
        Me.TBL_CUS.Controls.Add(Me.T_CUS, 3, 0)
        Me.TBL_CUS.Controls.Add(Me.L_CARD, 2, 1)
        Me.TBL_CUS.Controls.Add(Me.L_CUS, 2, 0)
        Me.TBL_CUS.Controls.Add(Me.T_COUNT, 1, 1)
        Me.TBL_CUS.Controls.Add(Me.T_OTL, 1, 0)
        Me.TBL_CUS.Controls.Add(Me.L_COUNT, 0, 1)
        Me.TBL_CUS.Controls.Add(Me.L_OTL, 0, 0)
        Me.TBL_CUS.Dock = System.Windows.Forms.DockStyle.Left
        Me.TBL_CUS.Location = New System.Drawing.Point(102, 0)
        Me.TBL_CUS.Name = "TBL_CUS"
        Me.TBL_CUS.RowCount = 2
        Me.TBL_CUS.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL_CUS.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL_CUS.Size = New System.Drawing.Size(450, 80)
        Me.TBL_CUS.TabIndex = 11
        Me.TBL_CUS.Visible = False
        '
        'B_CARD_EDIT
        '
        Me.B_CARD_EDIT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CARD_EDIT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_CARD_EDIT.Image = CType(resources.GetObject("B_CARD_EDIT.Image"), System.Drawing.Image)
        Me.B_CARD_EDIT.Location = New System.Drawing.Point(410, 40)
        Me.B_CARD_EDIT.Margin = New System.Windows.Forms.Padding(0)
        Me.B_CARD_EDIT.Name = "B_CARD_EDIT"
        Me.B_CARD_EDIT.Size = New System.Drawing.Size(40, 40)
        Me.B_CARD_EDIT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_CARD_EDIT.TabIndex = 17
        Me.B_CARD_EDIT.TabStop = False
        '
        'B_CUS_EDIT
        '
        Me.B_CUS_EDIT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CUS_EDIT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_CUS_EDIT.Image = CType(resources.GetObject("B_CUS_EDIT.Image"), System.Drawing.Image)
        Me.B_CUS_EDIT.Location = New System.Drawing.Point(410, 0)
        Me.B_CUS_EDIT.Margin = New System.Windows.Forms.Padding(0)
        Me.B_CUS_EDIT.Name = "B_CUS_EDIT"
        Me.B_CUS_EDIT.Size = New System.Drawing.Size(40, 40)
        Me.B_CUS_EDIT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_CUS_EDIT.TabIndex = 18
        Me.B_CUS_EDIT.TabStop = False
        '
        'B_CARD_ADD
        '
        Me.B_CARD_ADD.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CARD_ADD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_CARD_ADD.Image = CType(resources.GetObject("B_CARD_ADD.Image"), System.Drawing.Image)
        Me.B_CARD_ADD.Location = New System.Drawing.Point(370, 40)
        Me.B_CARD_ADD.Margin = New System.Windows.Forms.Padding(0)
        Me.B_CARD_ADD.Name = "B_CARD_ADD"
        Me.B_CARD_ADD.Size = New System.Drawing.Size(40, 40)
        Me.B_CARD_ADD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_CARD_ADD.TabIndex = 17
        Me.B_CARD_ADD.TabStop = False
        '
        'B_CUS_ADD
        '
        Me.B_CUS_ADD.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CUS_ADD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_CUS_ADD.Image = CType(resources.GetObject("B_CUS_ADD.Image"), System.Drawing.Image)
        Me.B_CUS_ADD.Location = New System.Drawing.Point(370, 0)
        Me.B_CUS_ADD.Margin = New System.Windows.Forms.Padding(0)
        Me.B_CUS_ADD.Name = "B_CUS_ADD"
        Me.B_CUS_ADD.Size = New System.Drawing.Size(40, 40)
        Me.B_CUS_ADD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_CUS_ADD.TabIndex = 18
        Me.B_CUS_ADD.TabStop = False
        '
        'B_CARD_SEARCH
        '
        Me.B_CARD_SEARCH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CARD_SEARCH.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_CARD_SEARCH.Image = CType(resources.GetObject("B_CARD_SEARCH.Image"), System.Drawing.Image)
        Me.B_CARD_SEARCH.Location = New System.Drawing.Point(330, 40)
        Me.B_CARD_SEARCH.Margin = New System.Windows.Forms.Padding(0)
        Me.B_CARD_SEARCH.Name = "B_CARD_SEARCH"
        Me.B_CARD_SEARCH.Size = New System.Drawing.Size(40, 40)
        Me.B_CARD_SEARCH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_CARD_SEARCH.TabIndex = 15
        Me.B_CARD_SEARCH.TabStop = False
        '
        'B_CUS_SEARCH
        '
        Me.B_CUS_SEARCH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CUS_SEARCH.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_CUS_SEARCH.Image = CType(resources.GetObject("B_CUS_SEARCH.Image"), System.Drawing.Image)
        Me.B_CUS_SEARCH.Location = New System.Drawing.Point(330, 0)
        Me.B_CUS_SEARCH.Margin = New System.Windows.Forms.Padding(0)
        Me.B_CUS_SEARCH.Name = "B_CUS_SEARCH"
        Me.B_CUS_SEARCH.Size = New System.Drawing.Size(40, 40)
        Me.B_CUS_SEARCH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_CUS_SEARCH.TabIndex = 16
        Me.B_CUS_SEARCH.TabStop = False
        '
        'T_CARD
        '
        Me.T_CARD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_CARD.Font = New System.Drawing.Font("Khmer OS System", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CARD.Location = New System.Drawing.Point(253, 43)
        Me.T_CARD.Name = "T_CARD"
        Me.T_CARD.ReadOnly = True
        Me.T_CARD.Size = New System.Drawing.Size(74, 31)
        Me.T_CARD.TabIndex = 15
        '
        'T_CUS
        '
        Me.T_CUS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_CUS.Font = New System.Drawing.Font("Khmer OS System", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS.Location = New System.Drawing.Point(253, 3)
        Me.T_CUS.Name = "T_CUS"
        Me.T_CUS.ReadOnly = True
        Me.T_CUS.Size = New System.Drawing.Size(74, 31)
        Me.T_CUS.TabIndex = 16
        '
        'L_CARD
        '
        Me.L_CARD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_CARD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.L_CARD.Location = New System.Drawing.Point(173, 40)
        Me.L_CARD.Name = "L_CARD"
        Me.L_CARD.Size = New System.Drawing.Size(74, 40)
        Me.L_CARD.TabIndex = 15
        Me.L_CARD.Text = "Card No."
        Me.L_CARD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_CUS
        '
        Me.L_CUS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_CUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.L_CUS.Location = New System.Drawing.Point(173, 0)
        Me.L_CUS.Name = "L_CUS"
        Me.L_CUS.Size = New System.Drawing.Size(74, 40)
        Me.L_CUS.TabIndex = 15
        Me.L_CUS.Text = "Customer"
        Me.L_CUS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_COUNT
        '
        Me.T_COUNT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_COUNT.Font = New System.Drawing.Font("Khmer OS System", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_COUNT.Location = New System.Drawing.Point(93, 43)
        Me.T_COUNT.Name = "T_COUNT"
        Me.T_COUNT.Size = New System.Drawing.Size(74, 31)
        Me.T_COUNT.TabIndex = 15
        '
        'T_OTL
        '
        Me.T_OTL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_OTL.Font = New System.Drawing.Font("Khmer OS System", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_OTL.Location = New System.Drawing.Point(93, 3)
        Me.T_OTL.Name = "T_OTL"
        Me.T_OTL.ReadOnly = True
        Me.T_OTL.Size = New System.Drawing.Size(74, 31)
        Me.T_OTL.TabIndex = 15
        '
        'L_COUNT
        '
        Me.L_COUNT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_COUNT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.L_COUNT.Location = New System.Drawing.Point(0, 40)
        Me.L_COUNT.Margin = New System.Windows.Forms.Padding(0)
        Me.L_COUNT.Name = "L_COUNT"
        Me.L_COUNT.Size = New System.Drawing.Size(90, 40)
        Me.L_COUNT.TabIndex = 1
        Me.L_COUNT.Text = "Guest Count"
        Me.L_COUNT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_OTL
        '
        Me.L_OTL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_OTL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.L_OTL.Location = New System.Drawing.Point(0, 0)
        Me.L_OTL.Margin = New System.Windows.Forms.Padding(0)
        Me.L_OTL.Name = "L_OTL"
        Me.L_OTL.Size = New System.Drawing.Size(90, 40)
        Me.L_OTL.TabIndex = 0
        Me.L_OTL.Text = "Outlet"
        Me.L_OTL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_DONE
        '
        Me.L_DONE.BACK_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.L_DONE.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_DONE.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.L_DONE.Dock = System.Windows.Forms.DockStyle.Left
        Me.L_DONE.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DONE.ForeColor = System.Drawing.Color.White
        Me.L_DONE.Location = New System.Drawing.Point(0, 0)
        Me.L_DONE.Margin = New System.Windows.Forms.Padding(0)
        Me.L_DONE.Name = "L_DONE"
        Me.L_DONE.Size = New System.Drawing.Size(102, 80)
        Me.L_DONE.TabIndex = 8
        Me.L_DONE.Text = "Done"
        Me.L_DONE.TEXT_COLOR1 = System.Drawing.Color.White
        Me.L_DONE.TEXT_COLOR2 = System.Drawing.Color.White
        Me.L_DONE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.L_DONE.Visible = False
        '
        'MyTableLayoutPanel1
        '
        Me.MyTableLayoutPanel1.ColumnCount = 1
        Me.MyTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MyTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MyTableLayoutPanel1.Controls.Add(Me.TBL_MENU_BUTTOM, 0, 0)
        Me.MyTableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.MyTableLayoutPanel1.Location = New System.Drawing.Point(0, 679)
        Me.MyTableLayoutPanel1.Name = "MyTableLayoutPanel1"
        Me.MyTableLayoutPanel1.RowCount = 1
        Me.MyTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MyTableLayoutPanel1.Size = New System.Drawing.Size(1284, 70)
        Me.MyTableLayoutPanel1.TabIndex = 4
        '
        'TBL_MENU_BUTTOM
        '
        Me.TBL_MENU_BUTTOM.BackColor = System.Drawing.Color.White
        Me.TBL_MENU_BUTTOM.ColumnCount = 11
        Me.TBL_MENU_BUTTOM.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.090167!))
        Me.TBL_MENU_BUTTOM.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.090167!))
        Me.TBL_MENU_BUTTOM.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.091076!))
        Me.TBL_MENU_BUTTOM.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.091076!))
        Me.TBL_MENU_BUTTOM.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.091076!))
        Me.TBL_MENU_BUTTOM.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.091076!))
        Me.TBL_MENU_BUTTOM.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.091076!))
        Me.TBL_MENU_BUTTOM.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.091076!))
        Me.TBL_MENU_BUTTOM.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.091076!))
        Me.TBL_MENU_BUTTOM.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.091076!))
        Me.TBL_MENU_BUTTOM.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.091076!))
        Me.TBL_MENU_BUTTOM.Controls.Add(Me.B_DRAWER, 0, 0)
        Me.TBL_MENU_BUTTOM.Controls.Add(Me.B_STAFF, 7, 0)
        Me.TBL_MENU_BUTTOM.Controls.Add(Me.B_BILL, 9, 0)
        Me.TBL_MENU_BUTTOM.Controls.Add(Me.B_VOID, 2, 0)
        Me.TBL_MENU_BUTTOM.Controls.Add(Me.B_TENDER, 10, 0)
        Me.TBL_MENU_BUTTOM.Controls.Add(Me.B_REPRINT, 1, 0)
        Me.TBL_MENU_BUTTOM.Controls.Add(Me.LBL_ORDER, 8, 0)
        Me.TBL_MENU_BUTTOM.Controls.Add(Me.B_BREAK_ITE, 6, 0)
        Me.TBL_MENU_BUTTOM.Controls.Add(Me.B_CHA_ITE, 5, 0)
        Me.TBL_MENU_BUTTOM.Controls.Add(Me.B_TSF_ITE, 4, 0)
        Me.TBL_MENU_BUTTOM.Controls.Add(Me.B_SPL_BILL, 3, 0)
        Me.TBL_MENU_BUTTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBL_MENU_BUTTOM.Location = New System.Drawing.Point(0, 0)
        Me.TBL_MENU_BUTTOM.Margin = New System.Windows.Forms.Padding(0)
        Me.TBL_MENU_BUTTOM.Name = "TBL_MENU_BUTTOM"
        Me.TBL_MENU_BUTTOM.RowCount = 1
        Me.TBL_MENU_BUTTOM.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL_MENU_BUTTOM.Size = New System.Drawing.Size(1284, 70)
        Me.TBL_MENU_BUTTOM.TabIndex = 2
        '
        'B_DRAWER
        '
        Me.B_DRAWER.BACK_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_DRAWER.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_DRAWER.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_DRAWER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_DRAWER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_DRAWER.ForeColor = System.Drawing.Color.White
        Me.B_DRAWER.Image = CType(resources.GetObject("B_DRAWER.Image"), System.Drawing.Image)
        Me.B_DRAWER.Location = New System.Drawing.Point(0, 0)
        Me.B_DRAWER.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.B_DRAWER.Name = "B_DRAWER"
        Me.B_DRAWER.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.B_DRAWER.Size = New System.Drawing.Size(115, 70)
        Me.B_DRAWER.TabIndex = 17
        Me.B_DRAWER.Text = "Open Drawer"
        Me.B_DRAWER.TEXT_COLOR1 = System.Drawing.Color.White
        Me.B_DRAWER.TEXT_COLOR2 = System.Drawing.Color.White
        Me.B_DRAWER.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'B_STAFF
        '
        Me.B_STAFF.BACK_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_STAFF.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_STAFF.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_STAFF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_STAFF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_STAFF.ForeColor = System.Drawing.Color.White
        Me.B_STAFF.Image = CType(resources.GetObject("B_STAFF.Image"), System.Drawing.Image)
        Me.B_STAFF.Location = New System.Drawing.Point(812, 0)
        Me.B_STAFF.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.B_STAFF.Name = "B_STAFF"
        Me.B_STAFF.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.B_STAFF.Size = New System.Drawing.Size(115, 70)
        Me.B_STAFF.TabIndex = 12
        Me.B_STAFF.Text = "Assign Staff"
        Me.B_STAFF.TEXT_COLOR1 = System.Drawing.Color.White
        Me.B_STAFF.TEXT_COLOR2 = System.Drawing.Color.White
        Me.B_STAFF.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'B_BILL
        '
        Me.B_BILL.BACK_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_BILL.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_BILL.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_BILL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_BILL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_BILL.ForeColor = System.Drawing.Color.White
        Me.B_BILL.Image = CType(resources.GetObject("B_BILL.Image"), System.Drawing.Image)
        Me.B_BILL.Location = New System.Drawing.Point(1044, 0)
        Me.B_BILL.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.B_BILL.Name = "B_BILL"
        Me.B_BILL.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.B_BILL.Size = New System.Drawing.Size(115, 70)
        Me.B_BILL.TabIndex = 6
        Me.B_BILL.Text = "Print Bill"
        Me.B_BILL.TEXT_COLOR1 = System.Drawing.Color.White
        Me.B_BILL.TEXT_COLOR2 = System.Drawing.Color.White
        Me.B_BILL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'B_VOID
        '
        Me.B_VOID.BACK_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_VOID.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_VOID.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_VOID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_VOID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_VOID.ForeColor = System.Drawing.Color.White
        Me.B_VOID.Image = CType(resources.GetObject("B_VOID.Image"), System.Drawing.Image)
        Me.B_VOID.Location = New System.Drawing.Point(232, 0)
        Me.B_VOID.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.B_VOID.Name = "B_VOID"
        Me.B_VOID.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.B_VOID.Size = New System.Drawing.Size(115, 70)
        Me.B_VOID.TabIndex = 15
        Me.B_VOID.Text = "Delete Invoice"
        Me.B_VOID.TEXT_COLOR1 = System.Drawing.Color.White
        Me.B_VOID.TEXT_COLOR2 = System.Drawing.Color.White
        Me.B_VOID.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'B_TENDER
        '
        Me.B_TENDER.BACK_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_TENDER.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_TENDER.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_TENDER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_TENDER.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_TENDER.ForeColor = System.Drawing.Color.White
        Me.B_TENDER.Location = New System.Drawing.Point(1160, 0)
        Me.B_TENDER.Margin = New System.Windows.Forms.Padding(0)
        Me.B_TENDER.Name = "B_TENDER"
        Me.B_TENDER.Size = New System.Drawing.Size(124, 70)
        Me.B_TENDER.TabIndex = 7
        Me.B_TENDER.Text = "Tender"
        Me.B_TENDER.TEXT_COLOR1 = System.Drawing.Color.White
        Me.B_TENDER.TEXT_COLOR2 = System.Drawing.Color.White
        Me.B_TENDER.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'B_REPRINT
        '
        Me.B_REPRINT.BACK_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_REPRINT.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_REPRINT.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_REPRINT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_REPRINT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_REPRINT.ForeColor = System.Drawing.Color.White
        Me.B_REPRINT.Image = CType(resources.GetObject("B_REPRINT.Image"), System.Drawing.Image)
        Me.B_REPRINT.Location = New System.Drawing.Point(116, 0)
        Me.B_REPRINT.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.B_REPRINT.Name = "B_REPRINT"
        Me.B_REPRINT.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.B_REPRINT.Size = New System.Drawing.Size(115, 70)
        Me.B_REPRINT.TabIndex = 16
        Me.B_REPRINT.Text = "Reprint Invoice"
        Me.B_REPRINT.TEXT_COLOR1 = System.Drawing.Color.White
        Me.B_REPRINT.TEXT_COLOR2 = System.Drawing.Color.White
        Me.B_REPRINT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LBL_ORDER
        '
        Me.LBL_ORDER.BACK_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.LBL_ORDER.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.LBL_ORDER.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.LBL_ORDER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBL_ORDER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_ORDER.ForeColor = System.Drawing.Color.White
        Me.LBL_ORDER.Image = CType(resources.GetObject("LBL_ORDER.Image"), System.Drawing.Image)
        Me.LBL_ORDER.Location = New System.Drawing.Point(928, 0)
        Me.LBL_ORDER.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.LBL_ORDER.Name = "LBL_ORDER"
        Me.LBL_ORDER.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.LBL_ORDER.Size = New System.Drawing.Size(115, 70)
        Me.LBL_ORDER.TabIndex = 5
        Me.LBL_ORDER.Text = "Send Order"
        Me.LBL_ORDER.TEXT_COLOR1 = System.Drawing.Color.White
        Me.LBL_ORDER.TEXT_COLOR2 = System.Drawing.Color.White
        Me.LBL_ORDER.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'B_BREAK_ITE
        '
        Me.B_BREAK_ITE.BACK_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_BREAK_ITE.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_BREAK_ITE.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_BREAK_ITE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_BREAK_ITE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_BREAK_ITE.ForeColor = System.Drawing.Color.White
        Me.B_BREAK_ITE.Image = CType(resources.GetObject("B_BREAK_ITE.Image"), System.Drawing.Image)
        Me.B_BREAK_ITE.Location = New System.Drawing.Point(696, 0)
        Me.B_BREAK_ITE.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.B_BREAK_ITE.Name = "B_BREAK_ITE"
        Me.B_BREAK_ITE.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.B_BREAK_ITE.Size = New System.Drawing.Size(115, 70)
        Me.B_BREAK_ITE.TabIndex = 7
        Me.B_BREAK_ITE.Text = "Break Item"
        Me.B_BREAK_ITE.TEXT_COLOR1 = System.Drawing.Color.White
        Me.B_BREAK_ITE.TEXT_COLOR2 = System.Drawing.Color.White
        Me.B_BREAK_ITE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'B_CHA_ITE
        '
        Me.B_CHA_ITE.BACK_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_CHA_ITE.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_CHA_ITE.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_CHA_ITE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_CHA_ITE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CHA_ITE.ForeColor = System.Drawing.Color.White
        Me.B_CHA_ITE.Image = CType(resources.GetObject("B_CHA_ITE.Image"), System.Drawing.Image)
        Me.B_CHA_ITE.Location = New System.Drawing.Point(580, 0)
        Me.B_CHA_ITE.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.B_CHA_ITE.Name = "B_CHA_ITE"
        Me.B_CHA_ITE.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.B_CHA_ITE.Size = New System.Drawing.Size(115, 70)
        Me.B_CHA_ITE.TabIndex = 4
        Me.B_CHA_ITE.Text = "Change Item"
        Me.B_CHA_ITE.TEXT_COLOR1 = System.Drawing.Color.White
        Me.B_CHA_ITE.TEXT_COLOR2 = System.Drawing.Color.White
        Me.B_CHA_ITE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'B_TSF_ITE
        '
        Me.B_TSF_ITE.BACK_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_TSF_ITE.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_TSF_ITE.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_TSF_ITE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_TSF_ITE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_TSF_ITE.ForeColor = System.Drawing.Color.White
        Me.B_TSF_ITE.Image = CType(resources.GetObject("B_TSF_ITE.Image"), System.Drawing.Image)
        Me.B_TSF_ITE.Location = New System.Drawing.Point(464, 0)
        Me.B_TSF_ITE.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.B_TSF_ITE.Name = "B_TSF_ITE"
        Me.B_TSF_ITE.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.B_TSF_ITE.Size = New System.Drawing.Size(115, 70)
        Me.B_TSF_ITE.TabIndex = 3
        Me.B_TSF_ITE.Text = "Transfer Item"
        Me.B_TSF_ITE.TEXT_COLOR1 = System.Drawing.Color.White
        Me.B_TSF_ITE.TEXT_COLOR2 = System.Drawing.Color.White
        Me.B_TSF_ITE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'B_SPL_BILL
        '
        Me.B_SPL_BILL.BACK_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_SPL_BILL.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_SPL_BILL.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.B_SPL_BILL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.B_SPL_BILL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SPL_BILL.ForeColor = System.Drawing.Color.White
        Me.B_SPL_BILL.Image = CType(resources.GetObject("B_SPL_BILL.Image"), System.Drawing.Image)
        Me.B_SPL_BILL.Location = New System.Drawing.Point(348, 0)
        Me.B_SPL_BILL.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.B_SPL_BILL.Name = "B_SPL_BILL"
        Me.B_SPL_BILL.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.B_SPL_BILL.Size = New System.Drawing.Size(115, 70)
        Me.B_SPL_BILL.TabIndex = 2
        Me.B_SPL_BILL.Text = "Split Bill"
        Me.B_SPL_BILL.TEXT_COLOR1 = System.Drawing.Color.White
        Me.B_SPL_BILL.TEXT_COLOR2 = System.Drawing.Color.White
        Me.B_SPL_BILL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'POS_SALE_RES
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1284, 749)
        Me.Controls.Add(Me.TBL_MID)
        Me.Controls.Add(Me.MyTableLayoutPanel1)
        Me.Name = "POS_SALE_RES"
        Me.Text = "POS Restaurant"
        Me.TBL_MID.ResumeLayout(False)
        Me.P_DGV.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBL_BILL.ResumeLayout(False)
        Me.P_TOTAL.ResumeLayout(False)
        Me.TBL_MENU_TOTAL.ResumeLayout(False)
        Me.MyTableLayoutPanel2.ResumeLayout(False)
        Me.P_TOP_RIGHT.ResumeLayout(False)
        Me.P_TOP_RIGHT.PerformLayout()
        CType(Me.B_SEARCH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBL_USER.ResumeLayout(False)
        CType(Me.P_FULL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.P_TOP_LEFT.ResumeLayout(False)
        Me.TBL_TYPE.ResumeLayout(False)
        Me.TBL_CUS.ResumeLayout(False)
        Me.TBL_CUS.PerformLayout()
        CType(Me.B_CARD_EDIT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_CUS_EDIT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_CARD_ADD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_CUS_ADD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_CARD_SEARCH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_CUS_SEARCH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MyTableLayoutPanel1.ResumeLayout(False)
        Me.TBL_MENU_BUTTOM.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
