Partial Class MT_VEN
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.CTMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CTMS_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMS_OPEN = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMS_REMOVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_COPY = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_COPY_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_COPY_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_PRINT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_PRINT_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_PRINT_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_IMPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_EXPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_KEY = New System.Windows.Forms.ToolStripMenuItem()
        Me.MS_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.B_F = New System.Windows.Forms.Button()
        Me.B_P = New System.Windows.Forms.Button()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.B_ID = New System.Windows.Forms.Button()
        Me.B_N = New System.Windows.Forms.Button()
        Me.B_L = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.K_INC = New System.Windows.Forms.CheckBox()
        Me.L_NAME_EN = New System.Windows.Forms.Label()
        Me.T_NAME_EN = New System.Windows.Forms.TextBox()
        Me.L_NAME_KH = New System.Windows.Forms.Label()
        Me.T_NAME_KH = New System.Windows.Forms.TextBox()
        Me.L_VEN_GRO = New System.Windows.Forms.Label()
        Me.T_CUS_GRO = New System.Windows.Forms.TextBox()
        Me.B_CUS_GRO = New System.Windows.Forms.Button()
        Me.L_CUR = New System.Windows.Forms.Label()
        Me.T_CUR = New System.Windows.Forms.TextBox()
        Me.B_CUR = New System.Windows.Forms.Button()
        Me.L_CUR_WARN = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.P_PIC = New System.Windows.Forms.PictureBox()
        Me.TC = New System.Windows.Forms.TabControl()
        Me.TP1 = New System.Windows.Forms.TabPage()
        Me.TP2 = New System.Windows.Forms.TabPage()
        Me.TP3 = New System.Windows.Forms.TabPage()
        Me.TP4 = New System.Windows.Forms.TabPage()
        Me.TP5 = New System.Windows.Forms.TabPage()
        Me.TP6 = New System.Windows.Forms.TabPage()
        Me.L_NAME_CON = New System.Windows.Forms.Label()
        Me.T_NAME_CON = New System.Windows.Forms.TextBox()
        Me.L_TEL1 = New System.Windows.Forms.Label()
        Me.T_TEL1 = New System.Windows.Forms.TextBox()
        Me.L_TEL2 = New System.Windows.Forms.Label()
        Me.T_TEL2 = New System.Windows.Forms.TextBox()
        Me.L_FAX = New System.Windows.Forms.Label()
        Me.T_FAX = New System.Windows.Forms.TextBox()
        Me.L_EMAIL = New System.Windows.Forms.Label()
        Me.T_EMAIL = New System.Windows.Forms.TextBox()
        Me.L_WEB = New System.Windows.Forms.Label()
        Me.T_WEB = New System.Windows.Forms.TextBox()
        Me.L_TAX = New System.Windows.Forms.Label()
        Me.T_TAX = New System.Windows.Forms.TextBox()
        Me.L_BAL = New System.Windows.Forms.Label()
        Me.T_BAL = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.T_ADDR = New System.Windows.Forms.TextBox()
        Me.B_BILL = New System.Windows.Forms.Button()
        Me.L_SHIP = New System.Windows.Forms.Label()
        Me.T_ADDR_NAME = New System.Windows.Forms.TextBox()
        Me.T_SHIP = New System.Windows.Forms.TextBox()
        Me.B_SHIP_LIST = New System.Windows.Forms.Button()
        Me.B_SHIP_ADD = New System.Windows.Forms.Button()
        Me.B_SHIP_EDIT = New System.Windows.Forms.Button()
        Me.B_SHIP_DEL = New System.Windows.Forms.Button()
        Me.K_SHIP = New System.Windows.Forms.CheckBox()
        Me.L_NOTE = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.L_MSG = New System.Windows.Forms.Label()
        Me.T_MSG_DESC = New System.Windows.Forms.TextBox()
        Me.B_MSG = New System.Windows.Forms.Button()
        Me.B_MSG_ADD = New System.Windows.Forms.Button()
        Me.B_MSG_EDIT = New System.Windows.Forms.Button()
        Me.B_MSG_DEL = New System.Windows.Forms.Button()
        Me.K_ALE = New System.Windows.Forms.CheckBox()
        Me.K_BLO = New System.Windows.Forms.CheckBox()
        Me.L_TERM = New System.Windows.Forms.Label()
        Me.T_TERM = New System.Windows.Forms.TextBox()
        Me.B_TERM = New System.Windows.Forms.Button()
        Me.L_METH = New System.Windows.Forms.Label()
        Me.T_METH = New System.Windows.Forms.TextBox()
        Me.B_METH = New System.Windows.Forms.Button()
        Me.L_CREDIT = New System.Windows.Forms.Label()
        Me.T_CREDIT = New System.Windows.Forms.TextBox()
        Me.K_CREDIT = New System.Windows.Forms.CheckBox()
        Me.L_LINKCREDIT = New System.Windows.Forms.LinkLabel()
        Me.K_DUEDATE = New System.Windows.Forms.CheckBox()
        Me.L_LINKDUEDATE = New System.Windows.Forms.LinkLabel()
        Me.K_SO = New System.Windows.Forms.CheckBox()
        Me.K_SI = New System.Windows.Forms.CheckBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.C_LIST = New System.Windows.Forms.CheckedListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.C_STATUS = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.C_RANGE = New System.Windows.Forms.ComboBox()
        Me.L_DRF = New System.Windows.Forms.Label()
        Me.D_DF = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.D_DT = New System.Windows.Forms.DateTimePicker()
        Me.B_SEARCH = New System.Windows.Forms.Button()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.L_L1 = New System.Windows.Forms.Label()
        Me.T_T1 = New System.Windows.Forms.TextBox()
        Me.L_L2 = New System.Windows.Forms.Label()
        Me.T_T2 = New System.Windows.Forms.TextBox()
        Me.L_L3 = New System.Windows.Forms.Label()
        Me.T_T3 = New System.Windows.Forms.TextBox()
        Me.L_L4 = New System.Windows.Forms.Label()
        Me.T_T4 = New System.Windows.Forms.TextBox()
        Me.L_L5 = New System.Windows.Forms.Label()
        Me.T_T5 = New System.Windows.Forms.TextBox()
        Me.B_B4 = New System.Windows.Forms.Button()
        Me.L_ACC = New System.Windows.Forms.Label()
        Me.T_ACC = New System.Windows.Forms.TextBox()
        Me.B_ACC = New System.Windows.Forms.Button()
        Me.T_ACC_NAME = New System.Windows.Forms.TextBox()
        Me.CTMS.SuspendLayout()
        Me.MAIN.SuspendLayout()
        Me.TC.SuspendLayout()
        Me.TP1.SuspendLayout()
        Me.TP2.SuspendLayout()
        Me.TP3.SuspendLayout()
        Me.TP4.SuspendLayout()
        Me.TP5.SuspendLayout()
        Me.TP6.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TT
        '
        '
        'CTMS
        '
        Me.CTMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMS_ATTACH, Me.CTMS_OPEN, Me.CTMS_REMOVE})
        Me.CTMS.Name = "CTMS"
        '
        'CTMS_ATTACH
        '
        Me.CTMS_ATTACH.Name = "CTMS_ATTACH"
        Me.CTMS_ATTACH.Text = "Attach Picture"
        '
        'CTMS_OPEN
        '
        Me.CTMS_OPEN.Name = "CTMS_OPEN"
        Me.CTMS_OPEN.Text = "Open Picture"
        '
        'CTMS_REMOVE
        '
        Me.CTMS_REMOVE.Name = "CTMS_REMOVE"
        Me.CTMS_REMOVE.Text = "Remove Picture"
        '
        'MAIN
        '
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_COPY, Me.M_PRINT, Me.M_ATTACH, Me.M_IMPORT, Me.M_EXPORT, Me.M_KEY, Me.MS_CLOSE})
        Me.MAIN.AllowMerge = False
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(900, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_NEW
        '
        Me.M_NEW.Name = "M_NEW"
        Me.M_NEW.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.M_NEW.Text = "New"
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Text = "Save"
        '
        'M_DELETE
        '
        Me.M_DELETE.Name = "M_DELETE"
        Me.M_DELETE.Text = "Delete"
        '
        'M_COPY
        '
        Me.M_COPY.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_COPY_1, Me.M_COPY_2})
        Me.M_COPY.Name = "M_COPY"
        Me.M_COPY.Text = "Copy"
        '
        'M_COPY_1
        '
        Me.M_COPY_1.Name = "M_COPY_1"
        Me.M_COPY_1.Text = "Copy To New"
        '
        'M_COPY_2
        '
        Me.M_COPY_2.Name = "M_COPY_2"
        Me.M_COPY_2.Text = "Copy From"
        '
        'M_PRINT
        '
        Me.M_PRINT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_PRINT_1, Me.M_PRINT_2})
        Me.M_PRINT.Name = "M_PRINT"
        Me.M_PRINT.Text = "Print"
        '
        'M_PRINT_1
        '
        Me.M_PRINT_1.Name = "M_PRINT_1"
        Me.M_PRINT_1.Text = "Vendor Statement"
        '
        'M_PRINT_2
        '
        Me.M_PRINT_2.Name = "M_PRINT_2"
        Me.M_PRINT_2.Text = "Aging (Outstanding Invoice)"
        '
        'M_ATTACH
        '
        Me.M_ATTACH.Name = "M_ATTACH"
        Me.M_ATTACH.Text = "Attachments"
        '
        'M_IMPORT
        '
        Me.M_IMPORT.Name = "M_IMPORT"
        Me.M_IMPORT.Text = "Import"
        '
        'M_EXPORT
        '
        Me.M_EXPORT.Name = "M_EXPORT"
        Me.M_EXPORT.Text = "Export"
        '
        'M_KEY
        '
        Me.M_KEY.Name = "M_KEY"
        Me.M_KEY.Text = "Change Key"
        '
        'MS_CLOSE
        '
        Me.MS_CLOSE.Name = "MS_CLOSE"
        Me.MS_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.MS_CLOSE.Text = "Close"
        '
        'L_ID
        '
        Me.L_ID.Location = New System.Drawing.Point(12, 34)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(120, 23)
        Me.L_ID.TabIndex = 1
        Me.L_ID.Text = "Vendor Code"
        '
        'B_F
        '
        Me.B_F.Location = New System.Drawing.Point(134, 34)
        Me.B_F.Name = "B_F"
        Me.B_F.Size = New System.Drawing.Size(22, 23)
        Me.B_F.TabIndex = 2
        Me.B_F.TabStop = False
        Me.B_F.Text = "|<"
        Me.B_F.UseVisualStyleBackColor = True
        '
        'B_P
        '
        Me.B_P.Location = New System.Drawing.Point(156, 34)
        Me.B_P.Name = "B_P"
        Me.B_P.Size = New System.Drawing.Size(22, 23)
        Me.B_P.TabIndex = 3
        Me.B_P.TabStop = False
        Me.B_P.Text = "<"
        Me.B_P.UseVisualStyleBackColor = True
        '
        'T_ID
        '
        Me.T_ID.Location = New System.Drawing.Point(180, 34)
        Me.T_ID.MaxLength = 100
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(180, 23)
        Me.T_ID.TabIndex = 4
        '
        'B_ID
        '
        Me.B_ID.Location = New System.Drawing.Point(362, 34)
        Me.B_ID.Name = "B_ID"
        Me.B_ID.Size = New System.Drawing.Size(24, 23)
        Me.B_ID.TabIndex = 5
        Me.B_ID.TabStop = False
        Me.B_ID.Text = "..."
        Me.B_ID.UseVisualStyleBackColor = True
        '
        'B_N
        '
        Me.B_N.Location = New System.Drawing.Point(388, 34)
        Me.B_N.Name = "B_N"
        Me.B_N.Size = New System.Drawing.Size(22, 23)
        Me.B_N.TabIndex = 6
        Me.B_N.TabStop = False
        Me.B_N.Text = ">"
        Me.B_N.UseVisualStyleBackColor = True
        '
        'B_L
        '
        Me.B_L.Location = New System.Drawing.Point(410, 34)
        Me.B_L.Name = "B_L"
        Me.B_L.Size = New System.Drawing.Size(22, 23)
        Me.B_L.TabIndex = 7
        Me.B_L.TabStop = False
        Me.B_L.Text = ">|"
        Me.B_L.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(178, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(2, 23)
        Me.Label4.TabIndex = 8
        '
        'K_INC
        '
        Me.K_INC.Location = New System.Drawing.Point(450, 36)
        Me.K_INC.Name = "K_INC"
        Me.K_INC.Size = New System.Drawing.Size(80, 19)
        Me.K_INC.TabIndex = 9
        Me.K_INC.Text = "Inactive"
        Me.K_INC.UseVisualStyleBackColor = True
        '
        'L_NAME_EN
        '
        Me.L_NAME_EN.Location = New System.Drawing.Point(12, 63)
        Me.L_NAME_EN.Name = "L_NAME_EN"
        Me.L_NAME_EN.Size = New System.Drawing.Size(162, 23)
        Me.L_NAME_EN.TabIndex = 10
        Me.L_NAME_EN.Text = "Vendor Name"
        '
        'T_NAME_EN
        '
        Me.T_NAME_EN.Location = New System.Drawing.Point(180, 63)
        Me.T_NAME_EN.MaxLength = 250
        Me.T_NAME_EN.Name = "T_NAME_EN"
        Me.T_NAME_EN.Size = New System.Drawing.Size(420, 23)
        Me.T_NAME_EN.TabIndex = 11
        '
        'L_NAME_KH
        '
        Me.L_NAME_KH.Location = New System.Drawing.Point(12, 92)
        Me.L_NAME_KH.Name = "L_NAME_KH"
        Me.L_NAME_KH.Size = New System.Drawing.Size(162, 23)
        Me.L_NAME_KH.TabIndex = 12
        Me.L_NAME_KH.Text = "Other Name"
        '
        'T_NAME_KH
        '
        Me.T_NAME_KH.Location = New System.Drawing.Point(180, 92)
        Me.T_NAME_KH.MaxLength = 250
        Me.T_NAME_KH.Name = "T_NAME_KH"
        Me.T_NAME_KH.Size = New System.Drawing.Size(420, 23)
        Me.T_NAME_KH.TabIndex = 13
        '
        'L_VEN_GRO
        '
        Me.L_VEN_GRO.Location = New System.Drawing.Point(12, 121)
        Me.L_VEN_GRO.Name = "L_VEN_GRO"
        Me.L_VEN_GRO.Size = New System.Drawing.Size(162, 23)
        Me.L_VEN_GRO.TabIndex = 14
        Me.L_VEN_GRO.Text = "Vendor Group"
        '
        'T_CUS_GRO
        '
        Me.T_CUS_GRO.Location = New System.Drawing.Point(180, 121)
        Me.T_CUS_GRO.Name = "T_CUS_GRO"
        Me.T_CUS_GRO.Size = New System.Drawing.Size(180, 23)
        Me.T_CUS_GRO.TabIndex = 15
        '
        'B_CUS_GRO
        '
        Me.B_CUS_GRO.Location = New System.Drawing.Point(362, 121)
        Me.B_CUS_GRO.Name = "B_CUS_GRO"
        Me.B_CUS_GRO.Size = New System.Drawing.Size(24, 23)
        Me.B_CUS_GRO.TabIndex = 16
        Me.B_CUS_GRO.TabStop = False
        Me.B_CUS_GRO.Text = "..."
        Me.B_CUS_GRO.UseVisualStyleBackColor = True
        '
        'L_CUR
        '
        Me.L_CUR.Location = New System.Drawing.Point(12, 150)
        Me.L_CUR.Name = "L_CUR"
        Me.L_CUR.Size = New System.Drawing.Size(162, 23)
        Me.L_CUR.TabIndex = 17
        Me.L_CUR.Text = "Currency"
        '
        'T_CUR
        '
        Me.T_CUR.Location = New System.Drawing.Point(180, 150)
        Me.T_CUR.Name = "T_CUR"
        Me.T_CUR.Size = New System.Drawing.Size(180, 23)
        Me.T_CUR.TabIndex = 18
        '
        'B_CUR
        '
        Me.B_CUR.Location = New System.Drawing.Point(362, 150)
        Me.B_CUR.Name = "B_CUR"
        Me.B_CUR.Size = New System.Drawing.Size(24, 23)
        Me.B_CUR.TabIndex = 19
        Me.B_CUR.TabStop = False
        Me.B_CUR.Text = "..."
        Me.B_CUR.UseVisualStyleBackColor = True
        '
        'L_CUR_WARN
        '
        Me.L_CUR_WARN.ForeColor = System.Drawing.Color.Red
        Me.L_CUR_WARN.Location = New System.Drawing.Point(400, 150)
        Me.L_CUR_WARN.Name = "L_CUR_WARN"
        Me.L_CUR_WARN.Size = New System.Drawing.Size(200, 23)
        Me.L_CUR_WARN.TabIndex = 20
        Me.L_CUR_WARN.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(640, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 23)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Picture"
        '
        'P_PIC
        '
        Me.P_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_PIC.ContextMenuStrip = Me.CTMS
        Me.P_PIC.Location = New System.Drawing.Point(700, 34)
        Me.P_PIC.Name = "P_PIC"
        Me.P_PIC.Size = New System.Drawing.Size(170, 140)
        Me.P_PIC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.P_PIC.TabIndex = 22
        Me.P_PIC.TabStop = False
        '
        'TC
        '
        Me.TC.Controls.Add(Me.TP1)
        Me.TC.Controls.Add(Me.TP2)
        Me.TC.Controls.Add(Me.TP3)
        Me.TC.Controls.Add(Me.TP4)
        Me.TC.Controls.Add(Me.TP5)
        Me.TC.Controls.Add(Me.TP6)
        Me.TC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TC.Location = New System.Drawing.Point(12, 181)
        Me.TC.Name = "TC"
        Me.TC.SelectedIndex = 0
        Me.TC.Size = New System.Drawing.Size(876, 427)
        Me.TC.TabIndex = 23
        '
        'TP1
        '
        Me.TP1.Controls.Add(Me.L_NAME_CON)
        Me.TP1.Controls.Add(Me.T_NAME_CON)
        Me.TP1.Controls.Add(Me.L_TEL1)
        Me.TP1.Controls.Add(Me.T_TEL1)
        Me.TP1.Controls.Add(Me.L_TEL2)
        Me.TP1.Controls.Add(Me.T_TEL2)
        Me.TP1.Controls.Add(Me.L_FAX)
        Me.TP1.Controls.Add(Me.T_FAX)
        Me.TP1.Controls.Add(Me.L_EMAIL)
        Me.TP1.Controls.Add(Me.T_EMAIL)
        Me.TP1.Controls.Add(Me.L_WEB)
        Me.TP1.Controls.Add(Me.T_WEB)
        Me.TP1.Controls.Add(Me.L_TAX)
        Me.TP1.Controls.Add(Me.T_TAX)
        Me.TP1.Controls.Add(Me.L_BAL)
        Me.TP1.Controls.Add(Me.T_BAL)
        Me.TP1.Controls.Add(Me.Label22)
        Me.TP1.Controls.Add(Me.T_ADDR)
        Me.TP1.Controls.Add(Me.B_BILL)
        Me.TP1.Controls.Add(Me.L_SHIP)
        Me.TP1.Controls.Add(Me.T_ADDR_NAME)
        Me.TP1.Controls.Add(Me.T_SHIP)
        Me.TP1.Controls.Add(Me.B_SHIP_LIST)
        Me.TP1.Controls.Add(Me.B_SHIP_ADD)
        Me.TP1.Controls.Add(Me.B_SHIP_EDIT)
        Me.TP1.Controls.Add(Me.B_SHIP_DEL)
        Me.TP1.Controls.Add(Me.K_SHIP)
        Me.TP1.Controls.Add(Me.L_NOTE)
        Me.TP1.Controls.Add(Me.T_DESC)
        Me.TP1.Controls.Add(Me.L_MSG)
        Me.TP1.Controls.Add(Me.T_MSG_DESC)
        Me.TP1.Controls.Add(Me.B_MSG)
        Me.TP1.Controls.Add(Me.B_MSG_ADD)
        Me.TP1.Controls.Add(Me.B_MSG_EDIT)
        Me.TP1.Controls.Add(Me.B_MSG_DEL)
        Me.TP1.Controls.Add(Me.K_ALE)
        Me.TP1.Controls.Add(Me.K_BLO)
        Me.TP1.Location = New System.Drawing.Point(4, 22)
        Me.TP1.Name = "TP1"
        Me.TP1.Padding = New System.Windows.Forms.Padding(3)
        Me.TP1.Size = New System.Drawing.Size(868, 401)
        Me.TP1.TabIndex = 0
        Me.TP1.Text = "General"
        Me.TP1.UseVisualStyleBackColor = True
        '
        'TP2
        '
        Me.TP2.AutoScroll = True
        Me.TP2.Location = New System.Drawing.Point(4, 22)
        Me.TP2.Name = "TP2"
        Me.TP2.Padding = New System.Windows.Forms.Padding(3)
        Me.TP2.Size = New System.Drawing.Size(868, 401)
        Me.TP2.TabIndex = 1
        Me.TP2.Text = "Additional Information"
        Me.TP2.UseVisualStyleBackColor = True
        '
        'TP3
        '
        Me.TP3.Controls.Add(Me.L_TERM)
        Me.TP3.Controls.Add(Me.T_TERM)
        Me.TP3.Controls.Add(Me.B_TERM)
        Me.TP3.Controls.Add(Me.L_METH)
        Me.TP3.Controls.Add(Me.T_METH)
        Me.TP3.Controls.Add(Me.B_METH)
        Me.TP3.Controls.Add(Me.L_CREDIT)
        Me.TP3.Controls.Add(Me.T_CREDIT)
        Me.TP3.Controls.Add(Me.K_CREDIT)
        Me.TP3.Controls.Add(Me.L_LINKCREDIT)
        Me.TP3.Controls.Add(Me.K_DUEDATE)
        Me.TP3.Controls.Add(Me.L_LINKDUEDATE)
        Me.TP3.Controls.Add(Me.K_SO)
        Me.TP3.Controls.Add(Me.K_SI)
        Me.TP3.Location = New System.Drawing.Point(4, 22)
        Me.TP3.Name = "TP3"
        Me.TP3.Padding = New System.Windows.Forms.Padding(3)
        Me.TP3.Size = New System.Drawing.Size(868, 401)
        Me.TP3.TabIndex = 2
        Me.TP3.Text = "Payment Setting"
        Me.TP3.UseVisualStyleBackColor = True
        '
        'TP4
        '
        Me.TP4.Controls.Add(Me.SplitContainer1)
        Me.TP4.Location = New System.Drawing.Point(4, 22)
        Me.TP4.Name = "TP4"
        Me.TP4.Padding = New System.Windows.Forms.Padding(3)
        Me.TP4.Size = New System.Drawing.Size(868, 401)
        Me.TP4.TabIndex = 3
        Me.TP4.Text = "Transactions"
        Me.TP4.UseVisualStyleBackColor = True
        '
        'TP5
        '
        Me.TP5.Controls.Add(Me.L_L1)
        Me.TP5.Controls.Add(Me.T_T1)
        Me.TP5.Controls.Add(Me.L_L2)
        Me.TP5.Controls.Add(Me.T_T2)
        Me.TP5.Controls.Add(Me.L_L3)
        Me.TP5.Controls.Add(Me.T_T3)
        Me.TP5.Controls.Add(Me.L_L4)
        Me.TP5.Controls.Add(Me.T_T4)
        Me.TP5.Controls.Add(Me.L_L5)
        Me.TP5.Controls.Add(Me.T_T5)
        Me.TP5.Controls.Add(Me.B_B4)
        Me.TP5.Location = New System.Drawing.Point(4, 22)
        Me.TP5.Name = "TP5"
        Me.TP5.Padding = New System.Windows.Forms.Padding(3)
        Me.TP5.Size = New System.Drawing.Size(868, 401)
        Me.TP5.TabIndex = 4
        Me.TP5.Text = "Credit Information"
        Me.TP5.UseVisualStyleBackColor = True
        '
        'TP6
        '
        Me.TP6.Controls.Add(Me.L_ACC)
        Me.TP6.Controls.Add(Me.T_ACC)
        Me.TP6.Controls.Add(Me.B_ACC)
        Me.TP6.Controls.Add(Me.T_ACC_NAME)
        Me.TP6.Location = New System.Drawing.Point(4, 22)
        Me.TP6.Name = "TP6"
        Me.TP6.Padding = New System.Windows.Forms.Padding(3)
        Me.TP6.Size = New System.Drawing.Size(868, 401)
        Me.TP6.TabIndex = 5
        Me.TP6.Text = "Account Setting"
        Me.TP6.UseVisualStyleBackColor = True
        '
        'L_NAME_CON
        '
        Me.L_NAME_CON.Location = New System.Drawing.Point(10, 10)
        Me.L_NAME_CON.Name = "L_NAME_CON"
        Me.L_NAME_CON.Size = New System.Drawing.Size(140, 23)
        Me.L_NAME_CON.TabIndex = 0
        Me.L_NAME_CON.Text = "Contact Person"
        '
        'T_NAME_CON
        '
        Me.T_NAME_CON.Location = New System.Drawing.Point(156, 10)
        Me.T_NAME_CON.MaxLength = 250
        Me.T_NAME_CON.Name = "T_NAME_CON"
        Me.T_NAME_CON.Size = New System.Drawing.Size(250, 23)
        Me.T_NAME_CON.TabIndex = 1
        '
        'L_TEL1
        '
        Me.L_TEL1.Location = New System.Drawing.Point(10, 39)
        Me.L_TEL1.Name = "L_TEL1"
        Me.L_TEL1.Size = New System.Drawing.Size(140, 23)
        Me.L_TEL1.TabIndex = 2
        Me.L_TEL1.Text = "Phone 1"
        '
        'T_TEL1
        '
        Me.T_TEL1.Location = New System.Drawing.Point(156, 39)
        Me.T_TEL1.MaxLength = 100
        Me.T_TEL1.Name = "T_TEL1"
        Me.T_TEL1.Size = New System.Drawing.Size(250, 23)
        Me.T_TEL1.TabIndex = 3
        '
        'L_TEL2
        '
        Me.L_TEL2.Location = New System.Drawing.Point(10, 68)
        Me.L_TEL2.Name = "L_TEL2"
        Me.L_TEL2.Size = New System.Drawing.Size(140, 23)
        Me.L_TEL2.TabIndex = 4
        Me.L_TEL2.Text = "Phone 2"
        '
        'T_TEL2
        '
        Me.T_TEL2.Location = New System.Drawing.Point(156, 68)
        Me.T_TEL2.MaxLength = 100
        Me.T_TEL2.Name = "T_TEL2"
        Me.T_TEL2.Size = New System.Drawing.Size(250, 23)
        Me.T_TEL2.TabIndex = 5
        '
        'L_FAX
        '
        Me.L_FAX.Location = New System.Drawing.Point(10, 97)
        Me.L_FAX.Name = "L_FAX"
        Me.L_FAX.Size = New System.Drawing.Size(140, 23)
        Me.L_FAX.TabIndex = 6
        Me.L_FAX.Text = "Fax"
        '
        'T_FAX
        '
        Me.T_FAX.Location = New System.Drawing.Point(156, 97)
        Me.T_FAX.MaxLength = 100
        Me.T_FAX.Name = "T_FAX"
        Me.T_FAX.Size = New System.Drawing.Size(250, 23)
        Me.T_FAX.TabIndex = 7
        '
        'L_EMAIL
        '
        Me.L_EMAIL.Location = New System.Drawing.Point(10, 126)
        Me.L_EMAIL.Name = "L_EMAIL"
        Me.L_EMAIL.Size = New System.Drawing.Size(140, 23)
        Me.L_EMAIL.TabIndex = 8
        Me.L_EMAIL.Text = "Email"
        '
        'T_EMAIL
        '
        Me.T_EMAIL.Location = New System.Drawing.Point(156, 126)
        Me.T_EMAIL.MaxLength = 100
        Me.T_EMAIL.Name = "T_EMAIL"
        Me.T_EMAIL.Size = New System.Drawing.Size(250, 23)
        Me.T_EMAIL.TabIndex = 9
        '
        'L_WEB
        '
        Me.L_WEB.Location = New System.Drawing.Point(10, 155)
        Me.L_WEB.Name = "L_WEB"
        Me.L_WEB.Size = New System.Drawing.Size(140, 23)
        Me.L_WEB.TabIndex = 10
        Me.L_WEB.Text = "Website"
        '
        'T_WEB
        '
        Me.T_WEB.Location = New System.Drawing.Point(156, 155)
        Me.T_WEB.MaxLength = 100
        Me.T_WEB.Name = "T_WEB"
        Me.T_WEB.Size = New System.Drawing.Size(250, 23)
        Me.T_WEB.TabIndex = 11
        '
        'L_TAX
        '
        Me.L_TAX.Location = New System.Drawing.Point(10, 184)
        Me.L_TAX.Name = "L_TAX"
        Me.L_TAX.Size = New System.Drawing.Size(140, 23)
        Me.L_TAX.TabIndex = 12
        Me.L_TAX.Text = "Tax ID"
        '
        'T_TAX
        '
        Me.T_TAX.Location = New System.Drawing.Point(156, 184)
        Me.T_TAX.MaxLength = 100
        Me.T_TAX.Name = "T_TAX"
        Me.T_TAX.Size = New System.Drawing.Size(250, 23)
        Me.T_TAX.TabIndex = 13
        '
        'L_BAL
        '
        Me.L_BAL.Location = New System.Drawing.Point(10, 213)
        Me.L_BAL.Name = "L_BAL"
        Me.L_BAL.Size = New System.Drawing.Size(140, 23)
        Me.L_BAL.TabIndex = 14
        Me.L_BAL.Text = "Balance"
        '
        'T_BAL
        '
        Me.T_BAL.Location = New System.Drawing.Point(156, 213)
        Me.T_BAL.Name = "T_BAL"
        Me.T_BAL.ReadOnly = True
        Me.T_BAL.Size = New System.Drawing.Size(250, 23)
        Me.T_BAL.TabIndex = 15
        Me.T_BAL.TabStop = False
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(430, 10)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(90, 23)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "Bill To"
        '
        'T_ADDR
        '
        Me.T_ADDR.Location = New System.Drawing.Point(526, 10)
        Me.T_ADDR.MaxLength = 2000
        Me.T_ADDR.Multiline = True
        Me.T_ADDR.Name = "T_ADDR"
        Me.T_ADDR.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.T_ADDR.Size = New System.Drawing.Size(300, 60)
        Me.T_ADDR.TabIndex = 17
        '
        'B_BILL
        '
        Me.B_BILL.Location = New System.Drawing.Point(830, 10)
        Me.B_BILL.Name = "B_BILL"
        Me.B_BILL.Size = New System.Drawing.Size(24, 23)
        Me.B_BILL.TabIndex = 18
        Me.B_BILL.TabStop = False
        Me.B_BILL.Text = "..."
        Me.B_BILL.UseVisualStyleBackColor = True
        '
        'L_SHIP
        '
        Me.L_SHIP.Location = New System.Drawing.Point(430, 78)
        Me.L_SHIP.Name = "L_SHIP"
        Me.L_SHIP.Size = New System.Drawing.Size(90, 23)
        Me.L_SHIP.TabIndex = 19
        Me.L_SHIP.Text = "Ship To"
        '
        'T_ADDR_NAME
        '
        Me.T_ADDR_NAME.Location = New System.Drawing.Point(526, 78)
        Me.T_ADDR_NAME.Name = "T_ADDR_NAME"
        Me.T_ADDR_NAME.ReadOnly = True
        Me.T_ADDR_NAME.Size = New System.Drawing.Size(300, 23)
        Me.T_ADDR_NAME.TabIndex = 20
        Me.T_ADDR_NAME.TabStop = False
        '
        'T_SHIP
        '
        Me.T_SHIP.Location = New System.Drawing.Point(526, 104)
        Me.T_SHIP.Multiline = True
        Me.T_SHIP.Name = "T_SHIP"
        Me.T_SHIP.ReadOnly = True
        Me.T_SHIP.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.T_SHIP.Size = New System.Drawing.Size(300, 60)
        Me.T_SHIP.TabIndex = 21
        '
        'B_SHIP_LIST
        '
        Me.B_SHIP_LIST.Location = New System.Drawing.Point(830, 78)
        Me.B_SHIP_LIST.Name = "B_SHIP_LIST"
        Me.B_SHIP_LIST.Size = New System.Drawing.Size(24, 23)
        Me.B_SHIP_LIST.TabIndex = 22
        Me.B_SHIP_LIST.TabStop = False
        Me.B_SHIP_LIST.Text = "..."
        Me.B_SHIP_LIST.UseVisualStyleBackColor = True
        '
        'B_SHIP_ADD
        '
        Me.B_SHIP_ADD.Location = New System.Drawing.Point(830, 104)
        Me.B_SHIP_ADD.Name = "B_SHIP_ADD"
        Me.B_SHIP_ADD.Size = New System.Drawing.Size(24, 23)
        Me.B_SHIP_ADD.TabIndex = 23
        Me.B_SHIP_ADD.TabStop = False
        Me.B_SHIP_ADD.Text = "+"
        Me.B_SHIP_ADD.UseVisualStyleBackColor = True
        '
        'B_SHIP_EDIT
        '
        Me.B_SHIP_EDIT.Location = New System.Drawing.Point(830, 130)
        Me.B_SHIP_EDIT.Name = "B_SHIP_EDIT"
        Me.B_SHIP_EDIT.Size = New System.Drawing.Size(24, 23)
        Me.B_SHIP_EDIT.TabIndex = 24
        Me.B_SHIP_EDIT.TabStop = False
        Me.B_SHIP_EDIT.Text = "E"
        Me.B_SHIP_EDIT.UseVisualStyleBackColor = True
        '
        'B_SHIP_DEL
        '
        Me.B_SHIP_DEL.Location = New System.Drawing.Point(830, 156)
        Me.B_SHIP_DEL.Name = "B_SHIP_DEL"
        Me.B_SHIP_DEL.Size = New System.Drawing.Size(24, 23)
        Me.B_SHIP_DEL.TabIndex = 25
        Me.B_SHIP_DEL.TabStop = False
        Me.B_SHIP_DEL.Text = "-"
        Me.B_SHIP_DEL.UseVisualStyleBackColor = True
        '
        'K_SHIP
        '
        Me.K_SHIP.Location = New System.Drawing.Point(526, 170)
        Me.K_SHIP.Name = "K_SHIP"
        Me.K_SHIP.Size = New System.Drawing.Size(250, 19)
        Me.K_SHIP.TabIndex = 26
        Me.K_SHIP.Text = "Default Shipping Address"
        Me.K_SHIP.UseVisualStyleBackColor = True
        '
        'L_NOTE
        '
        Me.L_NOTE.Location = New System.Drawing.Point(430, 213)
        Me.L_NOTE.Name = "L_NOTE"
        Me.L_NOTE.Size = New System.Drawing.Size(90, 23)
        Me.L_NOTE.TabIndex = 27
        Me.L_NOTE.Text = "Note"
        '
        'T_DESC
        '
        Me.T_DESC.Location = New System.Drawing.Point(526, 213)
        Me.T_DESC.MaxLength = 2000
        Me.T_DESC.Multiline = True
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.T_DESC.Size = New System.Drawing.Size(300, 52)
        Me.T_DESC.TabIndex = 28
        '
        'L_MSG
        '
        Me.L_MSG.Location = New System.Drawing.Point(10, 271)
        Me.L_MSG.Name = "L_MSG"
        Me.L_MSG.Size = New System.Drawing.Size(140, 23)
        Me.L_MSG.TabIndex = 29
        Me.L_MSG.Text = "Vendor Message"
        '
        'T_MSG_DESC
        '
        Me.T_MSG_DESC.Location = New System.Drawing.Point(156, 271)
        Me.T_MSG_DESC.Multiline = True
        Me.T_MSG_DESC.Name = "T_MSG_DESC"
        Me.T_MSG_DESC.ReadOnly = True
        Me.T_MSG_DESC.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.T_MSG_DESC.Size = New System.Drawing.Size(400, 46)
        Me.T_MSG_DESC.TabIndex = 30
        Me.T_MSG_DESC.TabStop = False
        '
        'B_MSG
        '
        Me.B_MSG.Location = New System.Drawing.Point(560, 271)
        Me.B_MSG.Name = "B_MSG"
        Me.B_MSG.Size = New System.Drawing.Size(24, 23)
        Me.B_MSG.TabIndex = 31
        Me.B_MSG.TabStop = False
        Me.B_MSG.Text = "..."
        Me.B_MSG.UseVisualStyleBackColor = True
        '
        'B_MSG_ADD
        '
        Me.B_MSG_ADD.Location = New System.Drawing.Point(586, 271)
        Me.B_MSG_ADD.Name = "B_MSG_ADD"
        Me.B_MSG_ADD.Size = New System.Drawing.Size(24, 23)
        Me.B_MSG_ADD.TabIndex = 32
        Me.B_MSG_ADD.TabStop = False
        Me.B_MSG_ADD.Text = "+"
        Me.B_MSG_ADD.UseVisualStyleBackColor = True
        '
        'B_MSG_EDIT
        '
        Me.B_MSG_EDIT.Location = New System.Drawing.Point(612, 271)
        Me.B_MSG_EDIT.Name = "B_MSG_EDIT"
        Me.B_MSG_EDIT.Size = New System.Drawing.Size(24, 23)
        Me.B_MSG_EDIT.TabIndex = 33
        Me.B_MSG_EDIT.TabStop = False
        Me.B_MSG_EDIT.Text = "E"
        Me.B_MSG_EDIT.UseVisualStyleBackColor = True
        '
        'B_MSG_DEL
        '
        Me.B_MSG_DEL.Location = New System.Drawing.Point(638, 271)
        Me.B_MSG_DEL.Name = "B_MSG_DEL"
        Me.B_MSG_DEL.Size = New System.Drawing.Size(24, 23)
        Me.B_MSG_DEL.TabIndex = 34
        Me.B_MSG_DEL.TabStop = False
        Me.B_MSG_DEL.Text = "-"
        Me.B_MSG_DEL.UseVisualStyleBackColor = True
        '
        'K_ALE
        '
        Me.K_ALE.Location = New System.Drawing.Point(156, 321)
        Me.K_ALE.Name = "K_ALE"
        Me.K_ALE.Size = New System.Drawing.Size(250, 19)
        Me.K_ALE.TabIndex = 35
        Me.K_ALE.Text = "Show the message on documents"
        Me.K_ALE.UseVisualStyleBackColor = True
        '
        'K_BLO
        '
        Me.K_BLO.Location = New System.Drawing.Point(420, 321)
        Me.K_BLO.Name = "K_BLO"
        Me.K_BLO.Size = New System.Drawing.Size(250, 19)
        Me.K_BLO.TabIndex = 36
        Me.K_BLO.Text = "Block documents"
        Me.K_BLO.UseVisualStyleBackColor = True
        '
        'L_TERM
        '
        Me.L_TERM.Location = New System.Drawing.Point(10, 10)
        Me.L_TERM.Name = "L_TERM"
        Me.L_TERM.Size = New System.Drawing.Size(140, 23)
        Me.L_TERM.TabIndex = 0
        Me.L_TERM.Text = "Payment Term"
        '
        'T_TERM
        '
        Me.T_TERM.Location = New System.Drawing.Point(156, 10)
        Me.T_TERM.Name = "T_TERM"
        Me.T_TERM.Size = New System.Drawing.Size(180, 23)
        Me.T_TERM.TabIndex = 1
        '
        'B_TERM
        '
        Me.B_TERM.Location = New System.Drawing.Point(338, 10)
        Me.B_TERM.Name = "B_TERM"
        Me.B_TERM.Size = New System.Drawing.Size(24, 23)
        Me.B_TERM.TabIndex = 2
        Me.B_TERM.TabStop = False
        Me.B_TERM.Text = "..."
        Me.B_TERM.UseVisualStyleBackColor = True
        '
        'L_METH
        '
        Me.L_METH.Location = New System.Drawing.Point(10, 39)
        Me.L_METH.Name = "L_METH"
        Me.L_METH.Size = New System.Drawing.Size(140, 23)
        Me.L_METH.TabIndex = 3
        Me.L_METH.Text = "Payment Method"
        '
        'T_METH
        '
        Me.T_METH.Location = New System.Drawing.Point(156, 39)
        Me.T_METH.Name = "T_METH"
        Me.T_METH.Size = New System.Drawing.Size(180, 23)
        Me.T_METH.TabIndex = 4
        '
        'B_METH
        '
        Me.B_METH.Location = New System.Drawing.Point(338, 39)
        Me.B_METH.Name = "B_METH"
        Me.B_METH.Size = New System.Drawing.Size(24, 23)
        Me.B_METH.TabIndex = 5
        Me.B_METH.TabStop = False
        Me.B_METH.Text = "..."
        Me.B_METH.UseVisualStyleBackColor = True
        '
        'L_CREDIT
        '
        Me.L_CREDIT.Location = New System.Drawing.Point(10, 68)
        Me.L_CREDIT.Name = "L_CREDIT"
        Me.L_CREDIT.Size = New System.Drawing.Size(140, 23)
        Me.L_CREDIT.TabIndex = 6
        Me.L_CREDIT.Text = "Credit Limit"
        '
        'T_CREDIT
        '
        Me.T_CREDIT.Location = New System.Drawing.Point(156, 68)
        Me.T_CREDIT.Name = "T_CREDIT"
        Me.T_CREDIT.Size = New System.Drawing.Size(180, 23)
        Me.T_CREDIT.TabIndex = 7
        Me.T_CREDIT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'K_CREDIT
        '
        Me.K_CREDIT.Location = New System.Drawing.Point(156, 97)
        Me.K_CREDIT.Name = "K_CREDIT"
        Me.K_CREDIT.Size = New System.Drawing.Size(220, 19)
        Me.K_CREDIT.TabIndex = 8
        Me.K_CREDIT.Text = "Allow over credit limit"
        Me.K_CREDIT.UseVisualStyleBackColor = True
        '
        'L_LINKCREDIT
        '
        Me.L_LINKCREDIT.Location = New System.Drawing.Point(380, 97)
        Me.L_LINKCREDIT.Name = "L_LINKCREDIT"
        Me.L_LINKCREDIT.Size = New System.Drawing.Size(200, 19)
        Me.L_LINKCREDIT.TabIndex = 9
        Me.L_LINKCREDIT.Text = "Temporary Credit"
        '
        'K_DUEDATE
        '
        Me.K_DUEDATE.Location = New System.Drawing.Point(156, 122)
        Me.K_DUEDATE.Name = "K_DUEDATE"
        Me.K_DUEDATE.Size = New System.Drawing.Size(220, 19)
        Me.K_DUEDATE.TabIndex = 10
        Me.K_DUEDATE.Text = "Allow over due date"
        Me.K_DUEDATE.UseVisualStyleBackColor = True
        '
        'L_LINKDUEDATE
        '
        Me.L_LINKDUEDATE.Location = New System.Drawing.Point(380, 122)
        Me.L_LINKDUEDATE.Name = "L_LINKDUEDATE"
        Me.L_LINKDUEDATE.Size = New System.Drawing.Size(200, 19)
        Me.L_LINKDUEDATE.TabIndex = 11
        Me.L_LINKDUEDATE.Text = "Temporary Over Due Date"
        '
        'K_SO
        '
        Me.K_SO.Location = New System.Drawing.Point(156, 147)
        Me.K_SO.Name = "K_SO"
        Me.K_SO.Size = New System.Drawing.Size(220, 19)
        Me.K_SO.TabIndex = 12
        Me.K_SO.Text = "Purchase Order Required"
        Me.K_SO.UseVisualStyleBackColor = True
        '
        'K_SI
        '
        Me.K_SI.Location = New System.Drawing.Point(156, 172)
        Me.K_SI.Name = "K_SI"
        Me.K_SI.Size = New System.Drawing.Size(220, 19)
        Me.K_SI.TabIndex = 13
        Me.K_SI.Text = "Purchase Invoice Required"
        Me.K_SI.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.C_LIST)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel2.Controls.Add(Me.C_STATUS)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.C_RANGE)
        Me.SplitContainer1.Panel2.Controls.Add(Me.L_DRF)
        Me.SplitContainer1.Panel2.Controls.Add(Me.D_DF)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.D_DT)
        Me.SplitContainer1.Panel2.Controls.Add(Me.B_SEARCH)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DGV)
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Size = New System.Drawing.Size(862, 330)
        Me.SplitContainer1.TabIndex = 0
        Me.SplitContainer1.SplitterDistance = 170
        '
        'C_LIST
        '
        Me.C_LIST.CheckOnClick = True
        Me.C_LIST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C_LIST.Location = New System.Drawing.Point(0, 0)
        Me.C_LIST.Name = "C_LIST"
        Me.C_LIST.Size = New System.Drawing.Size(170, 330)
        Me.C_LIST.TabIndex = 0
        Me.C_LIST.Items.AddRange(New Object() {"ALL", "Purchase Order", "Purchase Invoice", "Purchase Return", "Debit Note", "Make Payment"})
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 23)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Status"
        '
        'C_STATUS
        '
        Me.C_STATUS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_STATUS.Location = New System.Drawing.Point(70, 6)
        Me.C_STATUS.Name = "C_STATUS"
        Me.C_STATUS.Size = New System.Drawing.Size(120, 23)
        Me.C_STATUS.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(200, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Date"
        '
        'C_RANGE
        '
        Me.C_RANGE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_RANGE.Location = New System.Drawing.Point(245, 6)
        Me.C_RANGE.Name = "C_RANGE"
        Me.C_RANGE.Size = New System.Drawing.Size(110, 23)
        Me.C_RANGE.TabIndex = 3
        '
        'L_DRF
        '
        Me.L_DRF.Location = New System.Drawing.Point(360, 6)
        Me.L_DRF.Name = "L_DRF"
        Me.L_DRF.Size = New System.Drawing.Size(40, 23)
        Me.L_DRF.TabIndex = 4
        Me.L_DRF.Text = "From"
        '
        'D_DF
        '
        Me.D_DF.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.D_DF.Location = New System.Drawing.Point(400, 6)
        Me.D_DF.Name = "D_DF"
        Me.D_DF.Size = New System.Drawing.Size(100, 23)
        Me.D_DF.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(505, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 23)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "To"
        '
        'D_DT
        '
        Me.D_DT.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.D_DT.Location = New System.Drawing.Point(530, 6)
        Me.D_DT.Name = "D_DT"
        Me.D_DT.Size = New System.Drawing.Size(100, 23)
        Me.D_DT.TabIndex = 7
        '
        'B_SEARCH
        '
        Me.B_SEARCH.Location = New System.Drawing.Point(635, 6)
        Me.B_SEARCH.Name = "B_SEARCH"
        Me.B_SEARCH.Size = New System.Drawing.Size(60, 23)
        Me.B_SEARCH.TabIndex = 8
        Me.B_SEARCH.Text = "Search"
        Me.B_SEARCH.UseVisualStyleBackColor = True
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.Location = New System.Drawing.Point(3, 35)
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.Size = New System.Drawing.Size(680, 290)
        Me.DGV.TabIndex = 9
        '
        'L_L1
        '
        Me.L_L1.Location = New System.Drawing.Point(10, 10)
        Me.L_L1.Name = "L_L1"
        Me.L_L1.Size = New System.Drawing.Size(120, 23)
        Me.L_L1.TabIndex = 0
        Me.L_L1.Text = "Credit Limit"
        '
        'T_T1
        '
        Me.T_T1.Location = New System.Drawing.Point(136, 10)
        Me.T_T1.Name = "T_T1"
        Me.T_T1.ReadOnly = True
        Me.T_T1.Size = New System.Drawing.Size(120, 23)
        Me.T_T1.TabIndex = 1
        Me.T_T1.TabStop = False
        Me.T_T1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'L_L2
        '
        Me.L_L2.Location = New System.Drawing.Point(10, 39)
        Me.L_L2.Name = "L_L2"
        Me.L_L2.Size = New System.Drawing.Size(120, 23)
        Me.L_L2.TabIndex = 2
        Me.L_L2.Text = "Temporary Credit"
        '
        'T_T2
        '
        Me.T_T2.Location = New System.Drawing.Point(136, 39)
        Me.T_T2.Name = "T_T2"
        Me.T_T2.ReadOnly = True
        Me.T_T2.Size = New System.Drawing.Size(120, 23)
        Me.T_T2.TabIndex = 3
        Me.T_T2.TabStop = False
        Me.T_T2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'L_L3
        '
        Me.L_L3.Location = New System.Drawing.Point(10, 68)
        Me.L_L3.Name = "L_L3"
        Me.L_L3.Size = New System.Drawing.Size(120, 23)
        Me.L_L3.TabIndex = 4
        Me.L_L3.Text = "Total Credit"
        '
        'T_T3
        '
        Me.T_T3.Location = New System.Drawing.Point(136, 68)
        Me.T_T3.Name = "T_T3"
        Me.T_T3.ReadOnly = True
        Me.T_T3.Size = New System.Drawing.Size(120, 23)
        Me.T_T3.TabIndex = 5
        Me.T_T3.TabStop = False
        Me.T_T3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'L_L4
        '
        Me.L_L4.Location = New System.Drawing.Point(10, 97)
        Me.L_L4.Name = "L_L4"
        Me.L_L4.Size = New System.Drawing.Size(120, 23)
        Me.L_L4.TabIndex = 6
        Me.L_L4.Text = "Outstanding"
        '
        'T_T4
        '
        Me.T_T4.Location = New System.Drawing.Point(136, 97)
        Me.T_T4.Name = "T_T4"
        Me.T_T4.ReadOnly = True
        Me.T_T4.Size = New System.Drawing.Size(120, 23)
        Me.T_T4.TabIndex = 7
        Me.T_T4.TabStop = False
        Me.T_T4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'L_L5
        '
        Me.L_L5.Location = New System.Drawing.Point(10, 126)
        Me.L_L5.Name = "L_L5"
        Me.L_L5.Size = New System.Drawing.Size(120, 23)
        Me.L_L5.TabIndex = 8
        Me.L_L5.Text = "Available Credit"
        '
        'T_T5
        '
        Me.T_T5.Location = New System.Drawing.Point(136, 126)
        Me.T_T5.Name = "T_T5"
        Me.T_T5.ReadOnly = True
        Me.T_T5.Size = New System.Drawing.Size(120, 23)
        Me.T_T5.TabIndex = 9
        Me.T_T5.TabStop = False
        Me.T_T5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'B_B4
        '
        Me.B_B4.Location = New System.Drawing.Point(136, 155)
        Me.B_B4.Name = "B_B4"
        Me.B_B4.Size = New System.Drawing.Size(120, 23)
        Me.B_B4.TabIndex = 10
        Me.B_B4.Text = "Outstanding Invoice"
        Me.B_B4.UseVisualStyleBackColor = True
        '
        'L_ACC
        '
        Me.L_ACC.Location = New System.Drawing.Point(10, 10)
        Me.L_ACC.Name = "L_ACC"
        Me.L_ACC.Size = New System.Drawing.Size(140, 23)
        Me.L_ACC.TabIndex = 0
        Me.L_ACC.Text = "Payable Account"
        '
        'T_ACC
        '
        Me.T_ACC.Location = New System.Drawing.Point(156, 10)
        Me.T_ACC.Name = "T_ACC"
        Me.T_ACC.Size = New System.Drawing.Size(180, 23)
        Me.T_ACC.TabIndex = 1
        '
        'B_ACC
        '
        Me.B_ACC.Location = New System.Drawing.Point(338, 10)
        Me.B_ACC.Name = "B_ACC"
        Me.B_ACC.Size = New System.Drawing.Size(24, 23)
        Me.B_ACC.TabIndex = 2
        Me.B_ACC.TabStop = False
        Me.B_ACC.Text = "..."
        Me.B_ACC.UseVisualStyleBackColor = True
        '
        'T_ACC_NAME
        '
        Me.T_ACC_NAME.Location = New System.Drawing.Point(364, 10)
        Me.T_ACC_NAME.Name = "T_ACC_NAME"
        Me.T_ACC_NAME.ReadOnly = True
        Me.T_ACC_NAME.Size = New System.Drawing.Size(380, 23)
        Me.T_ACC_NAME.TabIndex = 3
        Me.T_ACC_NAME.TabStop = False
        '
        'MT_VEN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 620)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.B_F)
        Me.Controls.Add(Me.B_P)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.B_ID)
        Me.Controls.Add(Me.B_N)
        Me.Controls.Add(Me.B_L)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.K_INC)
        Me.Controls.Add(Me.L_NAME_EN)
        Me.Controls.Add(Me.T_NAME_EN)
        Me.Controls.Add(Me.L_NAME_KH)
        Me.Controls.Add(Me.T_NAME_KH)
        Me.Controls.Add(Me.L_VEN_GRO)
        Me.Controls.Add(Me.T_CUS_GRO)
        Me.Controls.Add(Me.B_CUS_GRO)
        Me.Controls.Add(Me.L_CUR)
        Me.Controls.Add(Me.T_CUR)
        Me.Controls.Add(Me.B_CUR)
        Me.Controls.Add(Me.L_CUR_WARN)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.P_PIC)
        Me.Controls.Add(Me.TC)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "MT_VEN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MT_VEN"
        Me.Text = "Vendor"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.TP6.ResumeLayout(False)
        Me.TP6.PerformLayout()
        Me.TP5.ResumeLayout(False)
        Me.TP5.PerformLayout()
        Me.TP4.ResumeLayout(False)
        Me.TP4.PerformLayout()
        Me.TP3.ResumeLayout(False)
        Me.TP3.PerformLayout()
        Me.TP2.ResumeLayout(False)
        Me.TP2.PerformLayout()
        Me.TP1.ResumeLayout(False)
        Me.TP1.PerformLayout()
        Me.TC.ResumeLayout(False)
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.CTMS.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
