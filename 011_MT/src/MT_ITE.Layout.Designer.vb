Partial Class MT_ITE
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
        Me.Label5 = New System.Windows.Forms.Label()
        Me.C_PREFIX = New System.Windows.Forms.ComboBox()
        Me.K_INC = New System.Windows.Forms.CheckBox()
        Me.L_NAME_EN = New System.Windows.Forms.Label()
        Me.T_NAME_EN = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.L_NAME_KH = New System.Windows.Forms.Label()
        Me.T_NAME_KH = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.L_ITE_GRO = New System.Windows.Forms.Label()
        Me.T_ITE_GRO = New System.Windows.Forms.TextBox()
        Me.B_ITE_GRO = New System.Windows.Forms.Button()
        Me.L_UOM = New System.Windows.Forms.Label()
        Me.T_UOM = New System.Windows.Forms.TextBox()
        Me.B_UOM = New System.Windows.Forms.Button()
        Me.TC = New System.Windows.Forms.TabControl()
        Me.TP1 = New System.Windows.Forms.TabPage()
        Me.TP2 = New System.Windows.Forms.TabPage()
        Me.TP3 = New System.Windows.Forms.TabPage()
        Me.TP4 = New System.Windows.Forms.TabPage()
        Me.TP11 = New System.Windows.Forms.TabPage()
        Me.TP_POS = New System.Windows.Forms.TabPage()
        Me.TP8 = New System.Windows.Forms.TabPage()
        Me.TP9 = New System.Windows.Forms.TabPage()
        Me.TP10 = New System.Windows.Forms.TabPage()
        Me.TP5 = New System.Windows.Forms.TabPage()
        Me.TP6 = New System.Windows.Forms.TabPage()
        Me.TP7 = New System.Windows.Forms.TabPage()
        Me.TP_LEASING = New System.Windows.Forms.TabPage()
        Me.L_VEN = New System.Windows.Forms.Label()
        Me.T_VEN = New System.Windows.Forms.TextBox()
        Me.B_VEN = New System.Windows.Forms.Button()
        Me.L_ITEM_CODE = New System.Windows.Forms.Label()
        Me.T_ITEM_CODE = New System.Windows.Forms.TextBox()
        Me.L_BARCODE = New System.Windows.Forms.Label()
        Me.T_BARCODE = New System.Windows.Forms.TextBox()
        Me.L_ORDER_PT = New System.Windows.Forms.Label()
        Me.T_ORDER_PT = New System.Windows.Forms.TextBox()
        Me.L_ORDER_QTY = New System.Windows.Forms.Label()
        Me.T_ORDER_QTY = New System.Windows.Forms.TextBox()
        Me.L_DESC = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.L_DESC_PUR = New System.Windows.Forms.Label()
        Me.T_DESC_PUR = New System.Windows.Forms.TextBox()
        Me.L_DESC_SAL = New System.Windows.Forms.Label()
        Me.T_DESC_SAL = New System.Windows.Forms.TextBox()
        Me.K_DISC = New System.Windows.Forms.CheckBox()
        Me.K_NOT_SALE = New System.Windows.Forms.CheckBox()
        Me.K_VAT = New System.Windows.Forms.CheckBox()
        Me.K_WHT = New System.Windows.Forms.CheckBox()
        Me.K_SCT = New System.Windows.Forms.CheckBox()
        Me.K_LOT = New System.Windows.Forms.CheckBox()
        Me.K_SVC = New System.Windows.Forms.CheckBox()
        Me.K_SCH = New System.Windows.Forms.CheckBox()
        Me.DGV1 = New CustomClass.CustomDataGridView()
        Me.DGV2 = New CustomClass.CustomDataGridView()
        Me.DGV3 = New CustomClass.CustomDataGridView()
        Me.DGV_ADDON = New CustomClass.CustomDataGridView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.T_ITE_OTL = New System.Windows.Forms.TextBox()
        Me.B_ITE_OTL = New System.Windows.Forms.Button()
        Me.L_IC = New System.Windows.Forms.Label()
        Me.T_IC = New System.Windows.Forms.TextBox()
        Me.B_IC = New System.Windows.Forms.Button()
        Me.T_IC_NAME = New System.Windows.Forms.TextBox()
        Me.L_REV = New System.Windows.Forms.Label()
        Me.T_REV = New System.Windows.Forms.TextBox()
        Me.B_REV = New System.Windows.Forms.Button()
        Me.T_REV_NAME = New System.Windows.Forms.TextBox()
        Me.L_REV_RET = New System.Windows.Forms.Label()
        Me.T_REV_RET = New System.Windows.Forms.TextBox()
        Me.B_REV_RET = New System.Windows.Forms.Button()
        Me.T_REV_RET_NAME = New System.Windows.Forms.TextBox()
        Me.L_COGS = New System.Windows.Forms.Label()
        Me.T_COGS = New System.Windows.Forms.TextBox()
        Me.B_COGS = New System.Windows.Forms.Button()
        Me.T_COGS_NAME = New System.Windows.Forms.TextBox()
        Me.L_AC1 = New System.Windows.Forms.Label()
        Me.T_AC1 = New System.Windows.Forms.TextBox()
        Me.B_AC1 = New System.Windows.Forms.Button()
        Me.T_AC1_NAME = New System.Windows.Forms.TextBox()
        Me.L_AC2 = New System.Windows.Forms.Label()
        Me.T_AC2 = New System.Windows.Forms.TextBox()
        Me.B_AC2 = New System.Windows.Forms.Button()
        Me.T_AC2_NAME = New System.Windows.Forms.TextBox()
        Me.L_AC3 = New System.Windows.Forms.Label()
        Me.T_AC3 = New System.Windows.Forms.TextBox()
        Me.B_AC3 = New System.Windows.Forms.Button()
        Me.T_AC3_NAME = New System.Windows.Forms.TextBox()
        Me.L_AC4 = New System.Windows.Forms.Label()
        Me.T_AC4 = New System.Windows.Forms.TextBox()
        Me.B_AC4 = New System.Windows.Forms.Button()
        Me.T_AC4_NAME = New System.Windows.Forms.TextBox()
        Me.L_AC5 = New System.Windows.Forms.Label()
        Me.T_AC5 = New System.Windows.Forms.TextBox()
        Me.B_AC5 = New System.Windows.Forms.Button()
        Me.T_AC5_NAME = New System.Windows.Forms.TextBox()
        Me.L_IA = New System.Windows.Forms.Label()
        Me.T_IA = New System.Windows.Forms.TextBox()
        Me.B_IA = New System.Windows.Forms.Button()
        Me.T_IA_NAME = New System.Windows.Forms.TextBox()
        Me.L_IU = New System.Windows.Forms.Label()
        Me.T_IU = New System.Windows.Forms.TextBox()
        Me.B_IU = New System.Windows.Forms.Button()
        Me.T_IU_NAME = New System.Windows.Forms.TextBox()
        Me.L_UR = New System.Windows.Forms.Label()
        Me.T_UR = New System.Windows.Forms.TextBox()
        Me.B_UR = New System.Windows.Forms.Button()
        Me.T_UR_NAME = New System.Windows.Forms.TextBox()
        Me.L_DD = New System.Windows.Forms.Label()
        Me.T_DD = New System.Windows.Forms.TextBox()
        Me.B_DD = New System.Windows.Forms.Button()
        Me.T_DD_NAME = New System.Windows.Forms.TextBox()
        Me.L_AD = New System.Windows.Forms.Label()
        Me.T_AD = New System.Windows.Forms.TextBox()
        Me.B_AD = New System.Windows.Forms.Button()
        Me.T_AD_NAME = New System.Windows.Forms.TextBox()
        Me.L_DE = New System.Windows.Forms.Label()
        Me.T_DE = New System.Windows.Forms.TextBox()
        Me.B_DE = New System.Windows.Forms.Button()
        Me.T_DE_NAME = New System.Windows.Forms.TextBox()
        Me.P_PIC = New System.Windows.Forms.PictureBox()
        Me.DGV8 = New CustomClass.CustomDataGridView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.C_LIST1 = New System.Windows.Forms.CheckedListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.C_STATUS = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.C_RANGE = New System.Windows.Forms.ComboBox()
        Me.L_DRF = New System.Windows.Forms.Label()
        Me.D_DF = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.D_DT = New System.Windows.Forms.DateTimePicker()
        Me.B_SEARCH = New System.Windows.Forms.Button()
        Me.DGV4 = New CustomClass.CustomDataGridView()
        Me.L_BAL = New System.Windows.Forms.Label()
        Me.DGV7 = New CustomClass.CustomDataGridView()
        Me.DGV5 = New CustomClass.CustomDataGridView()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.C_LIST2 = New System.Windows.Forms.CheckedListBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.T_LOC = New System.Windows.Forms.TextBox()
        Me.B_LOC = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.C_RANGE1 = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.D_DF1 = New System.Windows.Forms.DateTimePicker()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.D_DT1 = New System.Windows.Forms.DateTimePicker()
        Me.B_SEARCH1 = New System.Windows.Forms.Button()
        Me.DGV6 = New CustomClass.CustomDataGridView()
        Me.L_PROJECT = New System.Windows.Forms.Label()
        Me.T_PROJECT = New System.Windows.Forms.TextBox()
        Me.L_HOUSE_TYPE = New System.Windows.Forms.Label()
        Me.T_HOUSE_TYPE = New System.Windows.Forms.TextBox()
        Me.L_HOUSE_NO = New System.Windows.Forms.Label()
        Me.T_HOUSE_NO = New System.Windows.Forms.TextBox()
        Me.L_STREET_NO = New System.Windows.Forms.Label()
        Me.T_STREET_NO = New System.Windows.Forms.TextBox()
        Me.CTMS.SuspendLayout()
        Me.MAIN.SuspendLayout()
        Me.TC.SuspendLayout()
        Me.TP1.SuspendLayout()
        Me.TP2.SuspendLayout()
        Me.TP3.SuspendLayout()
        Me.TP4.SuspendLayout()
        Me.TP11.SuspendLayout()
        Me.TP_POS.SuspendLayout()
        Me.TP8.SuspendLayout()
        Me.TP9.SuspendLayout()
        Me.TP10.SuspendLayout()
        Me.TP5.SuspendLayout()
        Me.TP6.SuspendLayout()
        Me.TP7.SuspendLayout()
        Me.TP_LEASING.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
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
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_COPY, Me.M_ATTACH, Me.M_IMPORT, Me.M_EXPORT, Me.M_KEY, Me.MS_CLOSE})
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
        Me.L_ID.Text = "Item ID"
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
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(450, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 23)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Number Prefix"
        '
        'C_PREFIX
        '
        Me.C_PREFIX.Location = New System.Drawing.Point(556, 34)
        Me.C_PREFIX.Name = "C_PREFIX"
        Me.C_PREFIX.Size = New System.Drawing.Size(150, 23)
        Me.C_PREFIX.TabIndex = 10
        '
        'K_INC
        '
        Me.K_INC.Location = New System.Drawing.Point(720, 36)
        Me.K_INC.Name = "K_INC"
        Me.K_INC.Size = New System.Drawing.Size(80, 19)
        Me.K_INC.TabIndex = 11
        Me.K_INC.Text = "Inactive"
        Me.K_INC.UseVisualStyleBackColor = True
        '
        'L_NAME_EN
        '
        Me.L_NAME_EN.Location = New System.Drawing.Point(12, 63)
        Me.L_NAME_EN.Name = "L_NAME_EN"
        Me.L_NAME_EN.Size = New System.Drawing.Size(162, 23)
        Me.L_NAME_EN.TabIndex = 12
        Me.L_NAME_EN.Text = "Item Name"
        '
        'T_NAME_EN
        '
        Me.T_NAME_EN.Location = New System.Drawing.Point(180, 63)
        Me.T_NAME_EN.MaxLength = 250
        Me.T_NAME_EN.Name = "T_NAME_EN"
        Me.T_NAME_EN.Size = New System.Drawing.Size(520, 23)
        Me.T_NAME_EN.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(178, 63)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(2, 23)
        Me.Label7.TabIndex = 14
        '
        'L_NAME_KH
        '
        Me.L_NAME_KH.Location = New System.Drawing.Point(12, 92)
        Me.L_NAME_KH.Name = "L_NAME_KH"
        Me.L_NAME_KH.Size = New System.Drawing.Size(162, 23)
        Me.L_NAME_KH.TabIndex = 15
        Me.L_NAME_KH.Text = "Other Name"
        '
        'T_NAME_KH
        '
        Me.T_NAME_KH.Location = New System.Drawing.Point(180, 92)
        Me.T_NAME_KH.MaxLength = 250
        Me.T_NAME_KH.Name = "T_NAME_KH"
        Me.T_NAME_KH.Size = New System.Drawing.Size(520, 23)
        Me.T_NAME_KH.TabIndex = 16
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(12, 121)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(162, 23)
        Me.Label22.TabIndex = 17
        Me.Label22.Text = "Item Type"
        '
        'C_TYPE
        '
        Me.C_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_TYPE.Location = New System.Drawing.Point(180, 121)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(180, 23)
        Me.C_TYPE.TabIndex = 18
        '
        'L_ITE_GRO
        '
        Me.L_ITE_GRO.Location = New System.Drawing.Point(450, 121)
        Me.L_ITE_GRO.Name = "L_ITE_GRO"
        Me.L_ITE_GRO.Size = New System.Drawing.Size(100, 23)
        Me.L_ITE_GRO.TabIndex = 19
        Me.L_ITE_GRO.Text = "Item Group"
        '
        'T_ITE_GRO
        '
        Me.T_ITE_GRO.Location = New System.Drawing.Point(556, 121)
        Me.T_ITE_GRO.Name = "T_ITE_GRO"
        Me.T_ITE_GRO.Size = New System.Drawing.Size(150, 23)
        Me.T_ITE_GRO.TabIndex = 20
        '
        'B_ITE_GRO
        '
        Me.B_ITE_GRO.Location = New System.Drawing.Point(708, 121)
        Me.B_ITE_GRO.Name = "B_ITE_GRO"
        Me.B_ITE_GRO.Size = New System.Drawing.Size(24, 23)
        Me.B_ITE_GRO.TabIndex = 21
        Me.B_ITE_GRO.TabStop = False
        Me.B_ITE_GRO.Text = "..."
        Me.B_ITE_GRO.UseVisualStyleBackColor = True
        '
        'L_UOM
        '
        Me.L_UOM.Location = New System.Drawing.Point(12, 150)
        Me.L_UOM.Name = "L_UOM"
        Me.L_UOM.Size = New System.Drawing.Size(162, 23)
        Me.L_UOM.TabIndex = 22
        Me.L_UOM.Text = "Unit of Measure"
        '
        'T_UOM
        '
        Me.T_UOM.Location = New System.Drawing.Point(180, 150)
        Me.T_UOM.Name = "T_UOM"
        Me.T_UOM.Size = New System.Drawing.Size(180, 23)
        Me.T_UOM.TabIndex = 23
        '
        'B_UOM
        '
        Me.B_UOM.Location = New System.Drawing.Point(362, 150)
        Me.B_UOM.Name = "B_UOM"
        Me.B_UOM.Size = New System.Drawing.Size(24, 23)
        Me.B_UOM.TabIndex = 24
        Me.B_UOM.TabStop = False
        Me.B_UOM.Text = "..."
        Me.B_UOM.UseVisualStyleBackColor = True
        '
        'TC
        '
        Me.TC.Controls.Add(Me.TP1)
        Me.TC.Controls.Add(Me.TP2)
        Me.TC.Controls.Add(Me.TP3)
        Me.TC.Controls.Add(Me.TP4)
        Me.TC.Controls.Add(Me.TP11)
        Me.TC.Controls.Add(Me.TP_POS)
        Me.TC.Controls.Add(Me.TP8)
        Me.TC.Controls.Add(Me.TP9)
        Me.TC.Controls.Add(Me.TP10)
        Me.TC.Controls.Add(Me.TP5)
        Me.TC.Controls.Add(Me.TP6)
        Me.TC.Controls.Add(Me.TP7)
        Me.TC.Controls.Add(Me.TP_LEASING)
        Me.TC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TC.Location = New System.Drawing.Point(12, 181)
        Me.TC.Name = "TC"
        Me.TC.SelectedIndex = 0
        Me.TC.Size = New System.Drawing.Size(876, 427)
        Me.TC.TabIndex = 25
        '
        'TP1
        '
        Me.TP1.Controls.Add(Me.L_VEN)
        Me.TP1.Controls.Add(Me.T_VEN)
        Me.TP1.Controls.Add(Me.B_VEN)
        Me.TP1.Controls.Add(Me.L_ITEM_CODE)
        Me.TP1.Controls.Add(Me.T_ITEM_CODE)
        Me.TP1.Controls.Add(Me.L_BARCODE)
        Me.TP1.Controls.Add(Me.T_BARCODE)
        Me.TP1.Controls.Add(Me.L_ORDER_PT)
        Me.TP1.Controls.Add(Me.T_ORDER_PT)
        Me.TP1.Controls.Add(Me.L_ORDER_QTY)
        Me.TP1.Controls.Add(Me.T_ORDER_QTY)
        Me.TP1.Controls.Add(Me.L_DESC)
        Me.TP1.Controls.Add(Me.T_DESC)
        Me.TP1.Controls.Add(Me.L_DESC_PUR)
        Me.TP1.Controls.Add(Me.T_DESC_PUR)
        Me.TP1.Controls.Add(Me.L_DESC_SAL)
        Me.TP1.Controls.Add(Me.T_DESC_SAL)
        Me.TP1.Controls.Add(Me.K_DISC)
        Me.TP1.Controls.Add(Me.K_NOT_SALE)
        Me.TP1.Controls.Add(Me.K_VAT)
        Me.TP1.Controls.Add(Me.K_WHT)
        Me.TP1.Controls.Add(Me.K_SCT)
        Me.TP1.Controls.Add(Me.K_LOT)
        Me.TP1.Controls.Add(Me.K_SVC)
        Me.TP1.Controls.Add(Me.K_SCH)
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
        Me.TP2.Controls.Add(Me.DGV1)
        Me.TP2.Location = New System.Drawing.Point(4, 22)
        Me.TP2.Name = "TP2"
        Me.TP2.Padding = New System.Windows.Forms.Padding(3)
        Me.TP2.Size = New System.Drawing.Size(868, 401)
        Me.TP2.TabIndex = 1
        Me.TP2.Text = "Unit of Measure"
        Me.TP2.UseVisualStyleBackColor = True
        '
        'TP3
        '
        Me.TP3.Controls.Add(Me.DGV2)
        Me.TP3.Location = New System.Drawing.Point(4, 22)
        Me.TP3.Name = "TP3"
        Me.TP3.Padding = New System.Windows.Forms.Padding(3)
        Me.TP3.Size = New System.Drawing.Size(868, 401)
        Me.TP3.TabIndex = 2
        Me.TP3.Text = "Assembly"
        Me.TP3.UseVisualStyleBackColor = True
        '
        'TP4
        '
        Me.TP4.Controls.Add(Me.DGV3)
        Me.TP4.Location = New System.Drawing.Point(4, 22)
        Me.TP4.Name = "TP4"
        Me.TP4.Padding = New System.Windows.Forms.Padding(3)
        Me.TP4.Size = New System.Drawing.Size(868, 401)
        Me.TP4.TabIndex = 3
        Me.TP4.Text = "Price"
        Me.TP4.UseVisualStyleBackColor = True
        '
        'TP11
        '
        Me.TP11.Controls.Add(Me.L_IC)
        Me.TP11.Controls.Add(Me.T_IC)
        Me.TP11.Controls.Add(Me.B_IC)
        Me.TP11.Controls.Add(Me.T_IC_NAME)
        Me.TP11.Controls.Add(Me.L_REV)
        Me.TP11.Controls.Add(Me.T_REV)
        Me.TP11.Controls.Add(Me.B_REV)
        Me.TP11.Controls.Add(Me.T_REV_NAME)
        Me.TP11.Controls.Add(Me.L_REV_RET)
        Me.TP11.Controls.Add(Me.T_REV_RET)
        Me.TP11.Controls.Add(Me.B_REV_RET)
        Me.TP11.Controls.Add(Me.T_REV_RET_NAME)
        Me.TP11.Controls.Add(Me.L_COGS)
        Me.TP11.Controls.Add(Me.T_COGS)
        Me.TP11.Controls.Add(Me.B_COGS)
        Me.TP11.Controls.Add(Me.T_COGS_NAME)
        Me.TP11.Controls.Add(Me.L_AC1)
        Me.TP11.Controls.Add(Me.T_AC1)
        Me.TP11.Controls.Add(Me.B_AC1)
        Me.TP11.Controls.Add(Me.T_AC1_NAME)
        Me.TP11.Controls.Add(Me.L_AC2)
        Me.TP11.Controls.Add(Me.T_AC2)
        Me.TP11.Controls.Add(Me.B_AC2)
        Me.TP11.Controls.Add(Me.T_AC2_NAME)
        Me.TP11.Controls.Add(Me.L_AC3)
        Me.TP11.Controls.Add(Me.T_AC3)
        Me.TP11.Controls.Add(Me.B_AC3)
        Me.TP11.Controls.Add(Me.T_AC3_NAME)
        Me.TP11.Controls.Add(Me.L_AC4)
        Me.TP11.Controls.Add(Me.T_AC4)
        Me.TP11.Controls.Add(Me.B_AC4)
        Me.TP11.Controls.Add(Me.T_AC4_NAME)
        Me.TP11.Controls.Add(Me.L_AC5)
        Me.TP11.Controls.Add(Me.T_AC5)
        Me.TP11.Controls.Add(Me.B_AC5)
        Me.TP11.Controls.Add(Me.T_AC5_NAME)
        Me.TP11.Controls.Add(Me.L_IA)
        Me.TP11.Controls.Add(Me.T_IA)
        Me.TP11.Controls.Add(Me.B_IA)
        Me.TP11.Controls.Add(Me.T_IA_NAME)
        Me.TP11.Controls.Add(Me.L_IU)
        Me.TP11.Controls.Add(Me.T_IU)
        Me.TP11.Controls.Add(Me.B_IU)
        Me.TP11.Controls.Add(Me.T_IU_NAME)
        Me.TP11.Controls.Add(Me.L_UR)
        Me.TP11.Controls.Add(Me.T_UR)
        Me.TP11.Controls.Add(Me.B_UR)
        Me.TP11.Controls.Add(Me.T_UR_NAME)
        Me.TP11.Controls.Add(Me.L_DD)
        Me.TP11.Controls.Add(Me.T_DD)
        Me.TP11.Controls.Add(Me.B_DD)
        Me.TP11.Controls.Add(Me.T_DD_NAME)
        Me.TP11.Controls.Add(Me.L_AD)
        Me.TP11.Controls.Add(Me.T_AD)
        Me.TP11.Controls.Add(Me.B_AD)
        Me.TP11.Controls.Add(Me.T_AD_NAME)
        Me.TP11.Controls.Add(Me.L_DE)
        Me.TP11.Controls.Add(Me.T_DE)
        Me.TP11.Controls.Add(Me.B_DE)
        Me.TP11.Controls.Add(Me.T_DE_NAME)
        Me.TP11.Location = New System.Drawing.Point(4, 22)
        Me.TP11.Name = "TP11"
        Me.TP11.Padding = New System.Windows.Forms.Padding(3)
        Me.TP11.Size = New System.Drawing.Size(868, 401)
        Me.TP11.TabIndex = 4
        Me.TP11.Text = "Account Setting"
        Me.TP11.UseVisualStyleBackColor = True
        '
        'TP_POS
        '
        Me.TP_POS.Controls.Add(Me.DGV_ADDON)
        Me.TP_POS.Controls.Add(Me.Label3)
        Me.TP_POS.Controls.Add(Me.T_ITE_OTL)
        Me.TP_POS.Controls.Add(Me.B_ITE_OTL)
        Me.TP_POS.Location = New System.Drawing.Point(4, 22)
        Me.TP_POS.Name = "TP_POS"
        Me.TP_POS.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_POS.Size = New System.Drawing.Size(868, 401)
        Me.TP_POS.TabIndex = 5
        Me.TP_POS.Text = "POS"
        Me.TP_POS.UseVisualStyleBackColor = True
        '
        'TP8
        '
        Me.TP8.Controls.Add(Me.P_PIC)
        Me.TP8.Location = New System.Drawing.Point(4, 22)
        Me.TP8.Name = "TP8"
        Me.TP8.Padding = New System.Windows.Forms.Padding(3)
        Me.TP8.Size = New System.Drawing.Size(868, 401)
        Me.TP8.TabIndex = 6
        Me.TP8.Text = "Picture"
        Me.TP8.UseVisualStyleBackColor = True
        '
        'TP9
        '
        Me.TP9.AutoScroll = True
        Me.TP9.Location = New System.Drawing.Point(4, 22)
        Me.TP9.Name = "TP9"
        Me.TP9.Padding = New System.Windows.Forms.Padding(3)
        Me.TP9.Size = New System.Drawing.Size(868, 401)
        Me.TP9.TabIndex = 7
        Me.TP9.Text = "Additional Information"
        Me.TP9.UseVisualStyleBackColor = True
        '
        'TP10
        '
        Me.TP10.Controls.Add(Me.DGV8)
        Me.TP10.Location = New System.Drawing.Point(4, 22)
        Me.TP10.Name = "TP10"
        Me.TP10.Padding = New System.Windows.Forms.Padding(3)
        Me.TP10.Size = New System.Drawing.Size(868, 401)
        Me.TP10.TabIndex = 8
        Me.TP10.Text = "Hierarchy"
        Me.TP10.UseVisualStyleBackColor = True
        '
        'TP5
        '
        Me.TP5.Controls.Add(Me.SplitContainer1)
        Me.TP5.Location = New System.Drawing.Point(4, 22)
        Me.TP5.Name = "TP5"
        Me.TP5.Padding = New System.Windows.Forms.Padding(3)
        Me.TP5.Size = New System.Drawing.Size(868, 401)
        Me.TP5.TabIndex = 9
        Me.TP5.Text = "Transactions"
        Me.TP5.UseVisualStyleBackColor = True
        '
        'TP6
        '
        Me.TP6.Controls.Add(Me.L_BAL)
        Me.TP6.Controls.Add(Me.DGV7)
        Me.TP6.Controls.Add(Me.DGV5)
        Me.TP6.Location = New System.Drawing.Point(4, 22)
        Me.TP6.Name = "TP6"
        Me.TP6.Padding = New System.Windows.Forms.Padding(3)
        Me.TP6.Size = New System.Drawing.Size(868, 401)
        Me.TP6.TabIndex = 10
        Me.TP6.Text = "Quantity On Hand"
        Me.TP6.UseVisualStyleBackColor = True
        '
        'TP7
        '
        Me.TP7.Controls.Add(Me.SplitContainer2)
        Me.TP7.Location = New System.Drawing.Point(4, 22)
        Me.TP7.Name = "TP7"
        Me.TP7.Padding = New System.Windows.Forms.Padding(3)
        Me.TP7.Size = New System.Drawing.Size(868, 401)
        Me.TP7.TabIndex = 11
        Me.TP7.Text = "Item Movement"
        Me.TP7.UseVisualStyleBackColor = True
        '
        'TP_LEASING
        '
        Me.TP_LEASING.Controls.Add(Me.L_PROJECT)
        Me.TP_LEASING.Controls.Add(Me.T_PROJECT)
        Me.TP_LEASING.Controls.Add(Me.L_HOUSE_TYPE)
        Me.TP_LEASING.Controls.Add(Me.T_HOUSE_TYPE)
        Me.TP_LEASING.Controls.Add(Me.L_HOUSE_NO)
        Me.TP_LEASING.Controls.Add(Me.T_HOUSE_NO)
        Me.TP_LEASING.Controls.Add(Me.L_STREET_NO)
        Me.TP_LEASING.Controls.Add(Me.T_STREET_NO)
        Me.TP_LEASING.Location = New System.Drawing.Point(4, 22)
        Me.TP_LEASING.Name = "TP_LEASING"
        Me.TP_LEASING.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_LEASING.Size = New System.Drawing.Size(868, 401)
        Me.TP_LEASING.TabIndex = 12
        Me.TP_LEASING.Text = "Leasing"
        Me.TP_LEASING.UseVisualStyleBackColor = True
        '
        'L_VEN
        '
        Me.L_VEN.Location = New System.Drawing.Point(10, 10)
        Me.L_VEN.Name = "L_VEN"
        Me.L_VEN.Size = New System.Drawing.Size(140, 23)
        Me.L_VEN.TabIndex = 0
        Me.L_VEN.Text = "Preferred Vendor"
        '
        'T_VEN
        '
        Me.T_VEN.Location = New System.Drawing.Point(156, 10)
        Me.T_VEN.Name = "T_VEN"
        Me.T_VEN.Size = New System.Drawing.Size(180, 23)
        Me.T_VEN.TabIndex = 1
        '
        'B_VEN
        '
        Me.B_VEN.Location = New System.Drawing.Point(338, 10)
        Me.B_VEN.Name = "B_VEN"
        Me.B_VEN.Size = New System.Drawing.Size(24, 23)
        Me.B_VEN.TabIndex = 2
        Me.B_VEN.TabStop = False
        Me.B_VEN.Text = "..."
        Me.B_VEN.UseVisualStyleBackColor = True
        '
        'L_ITEM_CODE
        '
        Me.L_ITEM_CODE.Location = New System.Drawing.Point(10, 39)
        Me.L_ITEM_CODE.Name = "L_ITEM_CODE"
        Me.L_ITEM_CODE.Size = New System.Drawing.Size(140, 23)
        Me.L_ITEM_CODE.TabIndex = 3
        Me.L_ITEM_CODE.Text = "Item Code"
        '
        'T_ITEM_CODE
        '
        Me.T_ITEM_CODE.Location = New System.Drawing.Point(156, 39)
        Me.T_ITEM_CODE.MaxLength = 100
        Me.T_ITEM_CODE.Name = "T_ITEM_CODE"
        Me.T_ITEM_CODE.Size = New System.Drawing.Size(180, 23)
        Me.T_ITEM_CODE.TabIndex = 4
        '
        'L_BARCODE
        '
        Me.L_BARCODE.Location = New System.Drawing.Point(10, 68)
        Me.L_BARCODE.Name = "L_BARCODE"
        Me.L_BARCODE.Size = New System.Drawing.Size(140, 23)
        Me.L_BARCODE.TabIndex = 5
        Me.L_BARCODE.Text = "Barcode"
        '
        'T_BARCODE
        '
        Me.T_BARCODE.Location = New System.Drawing.Point(156, 68)
        Me.T_BARCODE.MaxLength = 100
        Me.T_BARCODE.Name = "T_BARCODE"
        Me.T_BARCODE.Size = New System.Drawing.Size(180, 23)
        Me.T_BARCODE.TabIndex = 6
        '
        'L_ORDER_PT
        '
        Me.L_ORDER_PT.Location = New System.Drawing.Point(10, 97)
        Me.L_ORDER_PT.Name = "L_ORDER_PT"
        Me.L_ORDER_PT.Size = New System.Drawing.Size(140, 23)
        Me.L_ORDER_PT.TabIndex = 7
        Me.L_ORDER_PT.Text = "Reorder Point"
        '
        'T_ORDER_PT
        '
        Me.T_ORDER_PT.Location = New System.Drawing.Point(156, 97)
        Me.T_ORDER_PT.Name = "T_ORDER_PT"
        Me.T_ORDER_PT.Size = New System.Drawing.Size(180, 23)
        Me.T_ORDER_PT.TabIndex = 8
        Me.T_ORDER_PT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'L_ORDER_QTY
        '
        Me.L_ORDER_QTY.Location = New System.Drawing.Point(10, 126)
        Me.L_ORDER_QTY.Name = "L_ORDER_QTY"
        Me.L_ORDER_QTY.Size = New System.Drawing.Size(140, 23)
        Me.L_ORDER_QTY.TabIndex = 9
        Me.L_ORDER_QTY.Text = "Reorder Quantity"
        '
        'T_ORDER_QTY
        '
        Me.T_ORDER_QTY.Location = New System.Drawing.Point(156, 126)
        Me.T_ORDER_QTY.Name = "T_ORDER_QTY"
        Me.T_ORDER_QTY.Size = New System.Drawing.Size(180, 23)
        Me.T_ORDER_QTY.TabIndex = 10
        Me.T_ORDER_QTY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'L_DESC
        '
        Me.L_DESC.Location = New System.Drawing.Point(10, 155)
        Me.L_DESC.Name = "L_DESC"
        Me.L_DESC.Size = New System.Drawing.Size(140, 23)
        Me.L_DESC.TabIndex = 11
        Me.L_DESC.Text = "Description"
        '
        'T_DESC
        '
        Me.T_DESC.Location = New System.Drawing.Point(156, 155)
        Me.T_DESC.MaxLength = 2000
        Me.T_DESC.Multiline = True
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.T_DESC.Size = New System.Drawing.Size(400, 46)
        Me.T_DESC.TabIndex = 12
        '
        'L_DESC_PUR
        '
        Me.L_DESC_PUR.Location = New System.Drawing.Point(10, 207)
        Me.L_DESC_PUR.Name = "L_DESC_PUR"
        Me.L_DESC_PUR.Size = New System.Drawing.Size(140, 23)
        Me.L_DESC_PUR.TabIndex = 13
        Me.L_DESC_PUR.Text = "Purchase Description"
        '
        'T_DESC_PUR
        '
        Me.T_DESC_PUR.Location = New System.Drawing.Point(156, 207)
        Me.T_DESC_PUR.MaxLength = 2000
        Me.T_DESC_PUR.Multiline = True
        Me.T_DESC_PUR.Name = "T_DESC_PUR"
        Me.T_DESC_PUR.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.T_DESC_PUR.Size = New System.Drawing.Size(400, 46)
        Me.T_DESC_PUR.TabIndex = 14
        '
        'L_DESC_SAL
        '
        Me.L_DESC_SAL.Location = New System.Drawing.Point(10, 259)
        Me.L_DESC_SAL.Name = "L_DESC_SAL"
        Me.L_DESC_SAL.Size = New System.Drawing.Size(140, 23)
        Me.L_DESC_SAL.TabIndex = 15
        Me.L_DESC_SAL.Text = "Sales Description"
        '
        'T_DESC_SAL
        '
        Me.T_DESC_SAL.Location = New System.Drawing.Point(156, 259)
        Me.T_DESC_SAL.MaxLength = 2000
        Me.T_DESC_SAL.Multiline = True
        Me.T_DESC_SAL.Name = "T_DESC_SAL"
        Me.T_DESC_SAL.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.T_DESC_SAL.Size = New System.Drawing.Size(400, 46)
        Me.T_DESC_SAL.TabIndex = 16
        '
        'K_DISC
        '
        Me.K_DISC.Location = New System.Drawing.Point(620, 10)
        Me.K_DISC.Name = "K_DISC"
        Me.K_DISC.Size = New System.Drawing.Size(200, 19)
        Me.K_DISC.TabIndex = 17
        Me.K_DISC.Text = "No Discount"
        Me.K_DISC.UseVisualStyleBackColor = True
        '
        'K_NOT_SALE
        '
        Me.K_NOT_SALE.Location = New System.Drawing.Point(620, 35)
        Me.K_NOT_SALE.Name = "K_NOT_SALE"
        Me.K_NOT_SALE.Size = New System.Drawing.Size(200, 19)
        Me.K_NOT_SALE.TabIndex = 18
        Me.K_NOT_SALE.Text = "Not for Sale"
        Me.K_NOT_SALE.UseVisualStyleBackColor = True
        '
        'K_VAT
        '
        Me.K_VAT.Location = New System.Drawing.Point(620, 60)
        Me.K_VAT.Name = "K_VAT"
        Me.K_VAT.Size = New System.Drawing.Size(200, 19)
        Me.K_VAT.TabIndex = 19
        Me.K_VAT.Text = "VAT"
        Me.K_VAT.UseVisualStyleBackColor = True
        '
        'K_WHT
        '
        Me.K_WHT.Location = New System.Drawing.Point(620, 85)
        Me.K_WHT.Name = "K_WHT"
        Me.K_WHT.Size = New System.Drawing.Size(200, 19)
        Me.K_WHT.TabIndex = 20
        Me.K_WHT.Text = "WHT"
        Me.K_WHT.UseVisualStyleBackColor = True
        '
        'K_SCT
        '
        Me.K_SCT.Location = New System.Drawing.Point(620, 110)
        Me.K_SCT.Name = "K_SCT"
        Me.K_SCT.Size = New System.Drawing.Size(200, 19)
        Me.K_SCT.TabIndex = 21
        Me.K_SCT.Text = "Specific Tax"
        Me.K_SCT.UseVisualStyleBackColor = True
        '
        'K_LOT
        '
        Me.K_LOT.Location = New System.Drawing.Point(620, 135)
        Me.K_LOT.Name = "K_LOT"
        Me.K_LOT.Size = New System.Drawing.Size(200, 19)
        Me.K_LOT.TabIndex = 22
        Me.K_LOT.Text = "Lot Number"
        Me.K_LOT.UseVisualStyleBackColor = True
        '
        'K_SVC
        '
        Me.K_SVC.Location = New System.Drawing.Point(620, 160)
        Me.K_SVC.Name = "K_SVC"
        Me.K_SVC.Size = New System.Drawing.Size(200, 19)
        Me.K_SVC.TabIndex = 23
        Me.K_SVC.Text = "Service Charge"
        Me.K_SVC.UseVisualStyleBackColor = True
        '
        'K_SCH
        '
        Me.K_SCH.Location = New System.Drawing.Point(620, 185)
        Me.K_SCH.Name = "K_SCH"
        Me.K_SCH.Size = New System.Drawing.Size(200, 19)
        Me.K_SCH.TabIndex = 24
        Me.K_SCH.Text = "Schedule Item"
        Me.K_SCH.UseVisualStyleBackColor = True
        '
        'DGV1
        '
        Me.DGV1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV1.Location = New System.Drawing.Point(3, 3)
        Me.DGV1.Name = "DGV1"
        Me.DGV1.Size = New System.Drawing.Size(862, 395)
        Me.DGV1.TabIndex = 0
        '
        'DGV2
        '
        Me.DGV2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV2.Location = New System.Drawing.Point(3, 3)
        Me.DGV2.Name = "DGV2"
        Me.DGV2.Size = New System.Drawing.Size(862, 395)
        Me.DGV2.TabIndex = 0
        '
        'DGV3
        '
        Me.DGV3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV3.Location = New System.Drawing.Point(3, 3)
        Me.DGV3.Name = "DGV3"
        Me.DGV3.Size = New System.Drawing.Size(862, 395)
        Me.DGV3.TabIndex = 0
        '
        'DGV_ADDON
        '
        Me.DGV_ADDON.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_ADDON.Location = New System.Drawing.Point(6, 38)
        Me.DGV_ADDON.Name = "DGV_ADDON"
        Me.DGV_ADDON.Size = New System.Drawing.Size(856, 357)
        Me.DGV_ADDON.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 23)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Outlet Item Group"
        '
        'T_ITE_OTL
        '
        Me.T_ITE_OTL.Location = New System.Drawing.Point(152, 6)
        Me.T_ITE_OTL.Name = "T_ITE_OTL"
        Me.T_ITE_OTL.Size = New System.Drawing.Size(180, 23)
        Me.T_ITE_OTL.TabIndex = 2
        '
        'B_ITE_OTL
        '
        Me.B_ITE_OTL.Location = New System.Drawing.Point(334, 6)
        Me.B_ITE_OTL.Name = "B_ITE_OTL"
        Me.B_ITE_OTL.Size = New System.Drawing.Size(24, 23)
        Me.B_ITE_OTL.TabIndex = 3
        Me.B_ITE_OTL.TabStop = False
        Me.B_ITE_OTL.Text = "..."
        Me.B_ITE_OTL.UseVisualStyleBackColor = True
        '
        'L_IC
        '
        Me.L_IC.Location = New System.Drawing.Point(10, 6)
        Me.L_IC.Name = "L_IC"
        Me.L_IC.Size = New System.Drawing.Size(200, 23)
        Me.L_IC.TabIndex = 0
        Me.L_IC.Text = "Inventory Asset"
        '
        'T_IC
        '
        Me.T_IC.Location = New System.Drawing.Point(216, 6)
        Me.T_IC.Name = "T_IC"
        Me.T_IC.Size = New System.Drawing.Size(150, 23)
        Me.T_IC.TabIndex = 1
        '
        'B_IC
        '
        Me.B_IC.Location = New System.Drawing.Point(368, 6)
        Me.B_IC.Name = "B_IC"
        Me.B_IC.Size = New System.Drawing.Size(24, 23)
        Me.B_IC.TabIndex = 2
        Me.B_IC.TabStop = False
        Me.B_IC.Text = "..."
        Me.B_IC.UseVisualStyleBackColor = True
        '
        'T_IC_NAME
        '
        Me.T_IC_NAME.Location = New System.Drawing.Point(394, 6)
        Me.T_IC_NAME.Name = "T_IC_NAME"
        Me.T_IC_NAME.ReadOnly = True
        Me.T_IC_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_IC_NAME.TabIndex = 3
        Me.T_IC_NAME.TabStop = False
        '
        'L_REV
        '
        Me.L_REV.Location = New System.Drawing.Point(10, 32)
        Me.L_REV.Name = "L_REV"
        Me.L_REV.Size = New System.Drawing.Size(200, 23)
        Me.L_REV.TabIndex = 4
        Me.L_REV.Text = "Revenue"
        '
        'T_REV
        '
        Me.T_REV.Location = New System.Drawing.Point(216, 32)
        Me.T_REV.Name = "T_REV"
        Me.T_REV.Size = New System.Drawing.Size(150, 23)
        Me.T_REV.TabIndex = 5
        '
        'B_REV
        '
        Me.B_REV.Location = New System.Drawing.Point(368, 32)
        Me.B_REV.Name = "B_REV"
        Me.B_REV.Size = New System.Drawing.Size(24, 23)
        Me.B_REV.TabIndex = 6
        Me.B_REV.TabStop = False
        Me.B_REV.Text = "..."
        Me.B_REV.UseVisualStyleBackColor = True
        '
        'T_REV_NAME
        '
        Me.T_REV_NAME.Location = New System.Drawing.Point(394, 32)
        Me.T_REV_NAME.Name = "T_REV_NAME"
        Me.T_REV_NAME.ReadOnly = True
        Me.T_REV_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_REV_NAME.TabIndex = 7
        Me.T_REV_NAME.TabStop = False
        '
        'L_REV_RET
        '
        Me.L_REV_RET.Location = New System.Drawing.Point(10, 58)
        Me.L_REV_RET.Name = "L_REV_RET"
        Me.L_REV_RET.Size = New System.Drawing.Size(200, 23)
        Me.L_REV_RET.TabIndex = 8
        Me.L_REV_RET.Text = "Sales Return"
        '
        'T_REV_RET
        '
        Me.T_REV_RET.Location = New System.Drawing.Point(216, 58)
        Me.T_REV_RET.Name = "T_REV_RET"
        Me.T_REV_RET.Size = New System.Drawing.Size(150, 23)
        Me.T_REV_RET.TabIndex = 9
        '
        'B_REV_RET
        '
        Me.B_REV_RET.Location = New System.Drawing.Point(368, 58)
        Me.B_REV_RET.Name = "B_REV_RET"
        Me.B_REV_RET.Size = New System.Drawing.Size(24, 23)
        Me.B_REV_RET.TabIndex = 10
        Me.B_REV_RET.TabStop = False
        Me.B_REV_RET.Text = "..."
        Me.B_REV_RET.UseVisualStyleBackColor = True
        '
        'T_REV_RET_NAME
        '
        Me.T_REV_RET_NAME.Location = New System.Drawing.Point(394, 58)
        Me.T_REV_RET_NAME.Name = "T_REV_RET_NAME"
        Me.T_REV_RET_NAME.ReadOnly = True
        Me.T_REV_RET_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_REV_RET_NAME.TabIndex = 11
        Me.T_REV_RET_NAME.TabStop = False
        '
        'L_COGS
        '
        Me.L_COGS.Location = New System.Drawing.Point(10, 84)
        Me.L_COGS.Name = "L_COGS"
        Me.L_COGS.Size = New System.Drawing.Size(200, 23)
        Me.L_COGS.TabIndex = 12
        Me.L_COGS.Text = "Cost of Goods Sold"
        '
        'T_COGS
        '
        Me.T_COGS.Location = New System.Drawing.Point(216, 84)
        Me.T_COGS.Name = "T_COGS"
        Me.T_COGS.Size = New System.Drawing.Size(150, 23)
        Me.T_COGS.TabIndex = 13
        '
        'B_COGS
        '
        Me.B_COGS.Location = New System.Drawing.Point(368, 84)
        Me.B_COGS.Name = "B_COGS"
        Me.B_COGS.Size = New System.Drawing.Size(24, 23)
        Me.B_COGS.TabIndex = 14
        Me.B_COGS.TabStop = False
        Me.B_COGS.Text = "..."
        Me.B_COGS.UseVisualStyleBackColor = True
        '
        'T_COGS_NAME
        '
        Me.T_COGS_NAME.Location = New System.Drawing.Point(394, 84)
        Me.T_COGS_NAME.Name = "T_COGS_NAME"
        Me.T_COGS_NAME.ReadOnly = True
        Me.T_COGS_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_COGS_NAME.TabIndex = 15
        Me.T_COGS_NAME.TabStop = False
        '
        'L_AC1
        '
        Me.L_AC1.Location = New System.Drawing.Point(10, 110)
        Me.L_AC1.Name = "L_AC1"
        Me.L_AC1.Size = New System.Drawing.Size(200, 23)
        Me.L_AC1.TabIndex = 16
        Me.L_AC1.Text = "Additional COGS 1"
        '
        'T_AC1
        '
        Me.T_AC1.Location = New System.Drawing.Point(216, 110)
        Me.T_AC1.Name = "T_AC1"
        Me.T_AC1.Size = New System.Drawing.Size(150, 23)
        Me.T_AC1.TabIndex = 17
        '
        'B_AC1
        '
        Me.B_AC1.Location = New System.Drawing.Point(368, 110)
        Me.B_AC1.Name = "B_AC1"
        Me.B_AC1.Size = New System.Drawing.Size(24, 23)
        Me.B_AC1.TabIndex = 18
        Me.B_AC1.TabStop = False
        Me.B_AC1.Text = "..."
        Me.B_AC1.UseVisualStyleBackColor = True
        '
        'T_AC1_NAME
        '
        Me.T_AC1_NAME.Location = New System.Drawing.Point(394, 110)
        Me.T_AC1_NAME.Name = "T_AC1_NAME"
        Me.T_AC1_NAME.ReadOnly = True
        Me.T_AC1_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_AC1_NAME.TabIndex = 19
        Me.T_AC1_NAME.TabStop = False
        '
        'L_AC2
        '
        Me.L_AC2.Location = New System.Drawing.Point(10, 136)
        Me.L_AC2.Name = "L_AC2"
        Me.L_AC2.Size = New System.Drawing.Size(200, 23)
        Me.L_AC2.TabIndex = 20
        Me.L_AC2.Text = "Additional COGS 2"
        '
        'T_AC2
        '
        Me.T_AC2.Location = New System.Drawing.Point(216, 136)
        Me.T_AC2.Name = "T_AC2"
        Me.T_AC2.Size = New System.Drawing.Size(150, 23)
        Me.T_AC2.TabIndex = 21
        '
        'B_AC2
        '
        Me.B_AC2.Location = New System.Drawing.Point(368, 136)
        Me.B_AC2.Name = "B_AC2"
        Me.B_AC2.Size = New System.Drawing.Size(24, 23)
        Me.B_AC2.TabIndex = 22
        Me.B_AC2.TabStop = False
        Me.B_AC2.Text = "..."
        Me.B_AC2.UseVisualStyleBackColor = True
        '
        'T_AC2_NAME
        '
        Me.T_AC2_NAME.Location = New System.Drawing.Point(394, 136)
        Me.T_AC2_NAME.Name = "T_AC2_NAME"
        Me.T_AC2_NAME.ReadOnly = True
        Me.T_AC2_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_AC2_NAME.TabIndex = 23
        Me.T_AC2_NAME.TabStop = False
        '
        'L_AC3
        '
        Me.L_AC3.Location = New System.Drawing.Point(10, 162)
        Me.L_AC3.Name = "L_AC3"
        Me.L_AC3.Size = New System.Drawing.Size(200, 23)
        Me.L_AC3.TabIndex = 24
        Me.L_AC3.Text = "Additional COGS 3"
        '
        'T_AC3
        '
        Me.T_AC3.Location = New System.Drawing.Point(216, 162)
        Me.T_AC3.Name = "T_AC3"
        Me.T_AC3.Size = New System.Drawing.Size(150, 23)
        Me.T_AC3.TabIndex = 25
        '
        'B_AC3
        '
        Me.B_AC3.Location = New System.Drawing.Point(368, 162)
        Me.B_AC3.Name = "B_AC3"
        Me.B_AC3.Size = New System.Drawing.Size(24, 23)
        Me.B_AC3.TabIndex = 26
        Me.B_AC3.TabStop = False
        Me.B_AC3.Text = "..."
        Me.B_AC3.UseVisualStyleBackColor = True
        '
        'T_AC3_NAME
        '
        Me.T_AC3_NAME.Location = New System.Drawing.Point(394, 162)
        Me.T_AC3_NAME.Name = "T_AC3_NAME"
        Me.T_AC3_NAME.ReadOnly = True
        Me.T_AC3_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_AC3_NAME.TabIndex = 27
        Me.T_AC3_NAME.TabStop = False
        '
        'L_AC4
        '
        Me.L_AC4.Location = New System.Drawing.Point(10, 188)
        Me.L_AC4.Name = "L_AC4"
        Me.L_AC4.Size = New System.Drawing.Size(200, 23)
        Me.L_AC4.TabIndex = 28
        Me.L_AC4.Text = "Additional COGS 4"
        '
        'T_AC4
        '
        Me.T_AC4.Location = New System.Drawing.Point(216, 188)
        Me.T_AC4.Name = "T_AC4"
        Me.T_AC4.Size = New System.Drawing.Size(150, 23)
        Me.T_AC4.TabIndex = 29
        '
        'B_AC4
        '
        Me.B_AC4.Location = New System.Drawing.Point(368, 188)
        Me.B_AC4.Name = "B_AC4"
        Me.B_AC4.Size = New System.Drawing.Size(24, 23)
        Me.B_AC4.TabIndex = 30
        Me.B_AC4.TabStop = False
        Me.B_AC4.Text = "..."
        Me.B_AC4.UseVisualStyleBackColor = True
        '
        'T_AC4_NAME
        '
        Me.T_AC4_NAME.Location = New System.Drawing.Point(394, 188)
        Me.T_AC4_NAME.Name = "T_AC4_NAME"
        Me.T_AC4_NAME.ReadOnly = True
        Me.T_AC4_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_AC4_NAME.TabIndex = 31
        Me.T_AC4_NAME.TabStop = False
        '
        'L_AC5
        '
        Me.L_AC5.Location = New System.Drawing.Point(10, 214)
        Me.L_AC5.Name = "L_AC5"
        Me.L_AC5.Size = New System.Drawing.Size(200, 23)
        Me.L_AC5.TabIndex = 32
        Me.L_AC5.Text = "Additional COGS 5"
        '
        'T_AC5
        '
        Me.T_AC5.Location = New System.Drawing.Point(216, 214)
        Me.T_AC5.Name = "T_AC5"
        Me.T_AC5.Size = New System.Drawing.Size(150, 23)
        Me.T_AC5.TabIndex = 33
        '
        'B_AC5
        '
        Me.B_AC5.Location = New System.Drawing.Point(368, 214)
        Me.B_AC5.Name = "B_AC5"
        Me.B_AC5.Size = New System.Drawing.Size(24, 23)
        Me.B_AC5.TabIndex = 34
        Me.B_AC5.TabStop = False
        Me.B_AC5.Text = "..."
        Me.B_AC5.UseVisualStyleBackColor = True
        '
        'T_AC5_NAME
        '
        Me.T_AC5_NAME.Location = New System.Drawing.Point(394, 214)
        Me.T_AC5_NAME.Name = "T_AC5_NAME"
        Me.T_AC5_NAME.ReadOnly = True
        Me.T_AC5_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_AC5_NAME.TabIndex = 35
        Me.T_AC5_NAME.TabStop = False
        '
        'L_IA
        '
        Me.L_IA.Location = New System.Drawing.Point(10, 240)
        Me.L_IA.Name = "L_IA"
        Me.L_IA.Size = New System.Drawing.Size(200, 23)
        Me.L_IA.TabIndex = 36
        Me.L_IA.Text = "Inventory Adjustment"
        '
        'T_IA
        '
        Me.T_IA.Location = New System.Drawing.Point(216, 240)
        Me.T_IA.Name = "T_IA"
        Me.T_IA.Size = New System.Drawing.Size(150, 23)
        Me.T_IA.TabIndex = 37
        '
        'B_IA
        '
        Me.B_IA.Location = New System.Drawing.Point(368, 240)
        Me.B_IA.Name = "B_IA"
        Me.B_IA.Size = New System.Drawing.Size(24, 23)
        Me.B_IA.TabIndex = 38
        Me.B_IA.TabStop = False
        Me.B_IA.Text = "..."
        Me.B_IA.UseVisualStyleBackColor = True
        '
        'T_IA_NAME
        '
        Me.T_IA_NAME.Location = New System.Drawing.Point(394, 240)
        Me.T_IA_NAME.Name = "T_IA_NAME"
        Me.T_IA_NAME.ReadOnly = True
        Me.T_IA_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_IA_NAME.TabIndex = 39
        Me.T_IA_NAME.TabStop = False
        '
        'L_IU
        '
        Me.L_IU.Location = New System.Drawing.Point(10, 266)
        Me.L_IU.Name = "L_IU"
        Me.L_IU.Size = New System.Drawing.Size(200, 23)
        Me.L_IU.TabIndex = 40
        Me.L_IU.Text = "Inventory Usage"
        '
        'T_IU
        '
        Me.T_IU.Location = New System.Drawing.Point(216, 266)
        Me.T_IU.Name = "T_IU"
        Me.T_IU.Size = New System.Drawing.Size(150, 23)
        Me.T_IU.TabIndex = 41
        '
        'B_IU
        '
        Me.B_IU.Location = New System.Drawing.Point(368, 266)
        Me.B_IU.Name = "B_IU"
        Me.B_IU.Size = New System.Drawing.Size(24, 23)
        Me.B_IU.TabIndex = 42
        Me.B_IU.TabStop = False
        Me.B_IU.Text = "..."
        Me.B_IU.UseVisualStyleBackColor = True
        '
        'T_IU_NAME
        '
        Me.T_IU_NAME.Location = New System.Drawing.Point(394, 266)
        Me.T_IU_NAME.Name = "T_IU_NAME"
        Me.T_IU_NAME.ReadOnly = True
        Me.T_IU_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_IU_NAME.TabIndex = 43
        Me.T_IU_NAME.TabStop = False
        '
        'L_UR
        '
        Me.L_UR.Location = New System.Drawing.Point(10, 292)
        Me.L_UR.Name = "L_UR"
        Me.L_UR.Size = New System.Drawing.Size(200, 23)
        Me.L_UR.TabIndex = 44
        Me.L_UR.Text = "Unearned Revenue"
        '
        'T_UR
        '
        Me.T_UR.Location = New System.Drawing.Point(216, 292)
        Me.T_UR.Name = "T_UR"
        Me.T_UR.Size = New System.Drawing.Size(150, 23)
        Me.T_UR.TabIndex = 45
        '
        'B_UR
        '
        Me.B_UR.Location = New System.Drawing.Point(368, 292)
        Me.B_UR.Name = "B_UR"
        Me.B_UR.Size = New System.Drawing.Size(24, 23)
        Me.B_UR.TabIndex = 46
        Me.B_UR.TabStop = False
        Me.B_UR.Text = "..."
        Me.B_UR.UseVisualStyleBackColor = True
        '
        'T_UR_NAME
        '
        Me.T_UR_NAME.Location = New System.Drawing.Point(394, 292)
        Me.T_UR_NAME.Name = "T_UR_NAME"
        Me.T_UR_NAME.ReadOnly = True
        Me.T_UR_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_UR_NAME.TabIndex = 47
        Me.T_UR_NAME.TabStop = False
        '
        'L_DD
        '
        Me.L_DD.Location = New System.Drawing.Point(10, 318)
        Me.L_DD.Name = "L_DD"
        Me.L_DD.Size = New System.Drawing.Size(200, 23)
        Me.L_DD.TabIndex = 48
        Me.L_DD.Text = "Deferred Discount"
        '
        'T_DD
        '
        Me.T_DD.Location = New System.Drawing.Point(216, 318)
        Me.T_DD.Name = "T_DD"
        Me.T_DD.Size = New System.Drawing.Size(150, 23)
        Me.T_DD.TabIndex = 49
        '
        'B_DD
        '
        Me.B_DD.Location = New System.Drawing.Point(368, 318)
        Me.B_DD.Name = "B_DD"
        Me.B_DD.Size = New System.Drawing.Size(24, 23)
        Me.B_DD.TabIndex = 50
        Me.B_DD.TabStop = False
        Me.B_DD.Text = "..."
        Me.B_DD.UseVisualStyleBackColor = True
        '
        'T_DD_NAME
        '
        Me.T_DD_NAME.Location = New System.Drawing.Point(394, 318)
        Me.T_DD_NAME.Name = "T_DD_NAME"
        Me.T_DD_NAME.ReadOnly = True
        Me.T_DD_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_DD_NAME.TabIndex = 51
        Me.T_DD_NAME.TabStop = False
        '
        'L_AD
        '
        Me.L_AD.Location = New System.Drawing.Point(10, 344)
        Me.L_AD.Name = "L_AD"
        Me.L_AD.Size = New System.Drawing.Size(200, 23)
        Me.L_AD.TabIndex = 52
        Me.L_AD.Text = "Accumulated Depreciation"
        '
        'T_AD
        '
        Me.T_AD.Location = New System.Drawing.Point(216, 344)
        Me.T_AD.Name = "T_AD"
        Me.T_AD.Size = New System.Drawing.Size(150, 23)
        Me.T_AD.TabIndex = 53
        '
        'B_AD
        '
        Me.B_AD.Location = New System.Drawing.Point(368, 344)
        Me.B_AD.Name = "B_AD"
        Me.B_AD.Size = New System.Drawing.Size(24, 23)
        Me.B_AD.TabIndex = 54
        Me.B_AD.TabStop = False
        Me.B_AD.Text = "..."
        Me.B_AD.UseVisualStyleBackColor = True
        '
        'T_AD_NAME
        '
        Me.T_AD_NAME.Location = New System.Drawing.Point(394, 344)
        Me.T_AD_NAME.Name = "T_AD_NAME"
        Me.T_AD_NAME.ReadOnly = True
        Me.T_AD_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_AD_NAME.TabIndex = 55
        Me.T_AD_NAME.TabStop = False
        '
        'L_DE
        '
        Me.L_DE.Location = New System.Drawing.Point(10, 370)
        Me.L_DE.Name = "L_DE"
        Me.L_DE.Size = New System.Drawing.Size(200, 23)
        Me.L_DE.TabIndex = 56
        Me.L_DE.Text = "Depreciation Expense"
        '
        'T_DE
        '
        Me.T_DE.Location = New System.Drawing.Point(216, 370)
        Me.T_DE.Name = "T_DE"
        Me.T_DE.Size = New System.Drawing.Size(150, 23)
        Me.T_DE.TabIndex = 57
        '
        'B_DE
        '
        Me.B_DE.Location = New System.Drawing.Point(368, 370)
        Me.B_DE.Name = "B_DE"
        Me.B_DE.Size = New System.Drawing.Size(24, 23)
        Me.B_DE.TabIndex = 58
        Me.B_DE.TabStop = False
        Me.B_DE.Text = "..."
        Me.B_DE.UseVisualStyleBackColor = True
        '
        'T_DE_NAME
        '
        Me.T_DE_NAME.Location = New System.Drawing.Point(394, 370)
        Me.T_DE_NAME.Name = "T_DE_NAME"
        Me.T_DE_NAME.ReadOnly = True
        Me.T_DE_NAME.Size = New System.Drawing.Size(440, 23)
        Me.T_DE_NAME.TabIndex = 59
        Me.T_DE_NAME.TabStop = False
        '
        'P_PIC
        '
        Me.P_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_PIC.ContextMenuStrip = Me.CTMS
        Me.P_PIC.Location = New System.Drawing.Point(10, 10)
        Me.P_PIC.Name = "P_PIC"
        Me.P_PIC.Size = New System.Drawing.Size(250, 250)
        Me.P_PIC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.P_PIC.TabIndex = 0
        Me.P_PIC.TabStop = False
        '
        'DGV8
        '
        Me.DGV8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV8.Location = New System.Drawing.Point(3, 3)
        Me.DGV8.Name = "DGV8"
        Me.DGV8.Size = New System.Drawing.Size(862, 395)
        Me.DGV8.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.C_LIST1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel2.Controls.Add(Me.C_STATUS)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.C_RANGE)
        Me.SplitContainer1.Panel2.Controls.Add(Me.L_DRF)
        Me.SplitContainer1.Panel2.Controls.Add(Me.D_DF)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.D_DT)
        Me.SplitContainer1.Panel2.Controls.Add(Me.B_SEARCH)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DGV4)
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Size = New System.Drawing.Size(862, 330)
        Me.SplitContainer1.TabIndex = 0
        Me.SplitContainer1.SplitterDistance = 170
        '
        'C_LIST1
        '
        Me.C_LIST1.CheckOnClick = True
        Me.C_LIST1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C_LIST1.Location = New System.Drawing.Point(0, 0)
        Me.C_LIST1.Name = "C_LIST1"
        Me.C_LIST1.Size = New System.Drawing.Size(170, 330)
        Me.C_LIST1.TabIndex = 0
        Me.C_LIST1.Items.AddRange(New Object() {"ALL", "AP-PO", "AP-IN", "AP-RET", "AP-DN", "AR-QUO", "AR-SO", "AR-IN", "AR-RET", "AR-CN", "IC-TF", "IC-IU", "IC-ICUOM", "IC-IP", "IC-IA"})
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
        'DGV4
        '
        Me.DGV4.AllowUserToAddRows = False
        Me.DGV4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV4.Location = New System.Drawing.Point(3, 35)
        Me.DGV4.Name = "DGV4"
        Me.DGV4.ReadOnly = True
        Me.DGV4.Size = New System.Drawing.Size(680, 290)
        Me.DGV4.TabIndex = 9
        '
        'L_BAL
        '
        Me.L_BAL.Location = New System.Drawing.Point(6, 6)
        Me.L_BAL.Name = "L_BAL"
        Me.L_BAL.Size = New System.Drawing.Size(300, 23)
        Me.L_BAL.TabIndex = 0
        Me.L_BAL.Text = "Quantity on hand and balance by location"
        '
        'DGV7
        '
        Me.DGV7.AllowUserToAddRows = False
        Me.DGV7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV7.Location = New System.Drawing.Point(6, 32)
        Me.DGV7.Name = "DGV7"
        Me.DGV7.ReadOnly = True
        Me.DGV7.Size = New System.Drawing.Size(856, 130)
        Me.DGV7.TabIndex = 1
        '
        'DGV5
        '
        Me.DGV5.AllowUserToAddRows = False
        Me.DGV5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV5.Location = New System.Drawing.Point(6, 168)
        Me.DGV5.Name = "DGV5"
        Me.DGV5.ReadOnly = True
        Me.DGV5.Size = New System.Drawing.Size(856, 227)
        Me.DGV5.TabIndex = 2
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.C_LIST2)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label9)
        Me.SplitContainer2.Panel2.Controls.Add(Me.T_LOC)
        Me.SplitContainer2.Panel2.Controls.Add(Me.B_LOC)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label11)
        Me.SplitContainer2.Panel2.Controls.Add(Me.C_RANGE1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label13)
        Me.SplitContainer2.Panel2.Controls.Add(Me.D_DF1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label14)
        Me.SplitContainer2.Panel2.Controls.Add(Me.D_DT1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.B_SEARCH1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.DGV6)
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Size = New System.Drawing.Size(862, 330)
        Me.SplitContainer2.TabIndex = 0
        Me.SplitContainer2.SplitterDistance = 170
        '
        'C_LIST2
        '
        Me.C_LIST2.CheckOnClick = True
        Me.C_LIST2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C_LIST2.Location = New System.Drawing.Point(0, 0)
        Me.C_LIST2.Name = "C_LIST2"
        Me.C_LIST2.Size = New System.Drawing.Size(170, 330)
        Me.C_LIST2.TabIndex = 0
        Me.C_LIST2.Items.AddRange(New Object() {"ALL", "AP-IN", "AP-RET", "AP-DN", "AR-IN", "AR-RET", "AR-CN", "IC-TF", "IC-IU", "IC-ICUOM", "IC-IP", "IC-IA"})
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(6, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 23)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Location"
        '
        'T_LOC
        '
        Me.T_LOC.Location = New System.Drawing.Point(66, 6)
        Me.T_LOC.Name = "T_LOC"
        Me.T_LOC.Size = New System.Drawing.Size(100, 23)
        Me.T_LOC.TabIndex = 1
        '
        'B_LOC
        '
        Me.B_LOC.Location = New System.Drawing.Point(168, 6)
        Me.B_LOC.Name = "B_LOC"
        Me.B_LOC.Size = New System.Drawing.Size(24, 23)
        Me.B_LOC.TabIndex = 2
        Me.B_LOC.TabStop = False
        Me.B_LOC.Text = "..."
        Me.B_LOC.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(198, 6)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(45, 23)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Date"
        '
        'C_RANGE1
        '
        Me.C_RANGE1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_RANGE1.Location = New System.Drawing.Point(243, 6)
        Me.C_RANGE1.Name = "C_RANGE1"
        Me.C_RANGE1.Size = New System.Drawing.Size(110, 23)
        Me.C_RANGE1.TabIndex = 4
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(358, 6)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 23)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "From"
        '
        'D_DF1
        '
        Me.D_DF1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.D_DF1.Location = New System.Drawing.Point(398, 6)
        Me.D_DF1.Name = "D_DF1"
        Me.D_DF1.Size = New System.Drawing.Size(100, 23)
        Me.D_DF1.TabIndex = 6
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(503, 6)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(25, 23)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "To"
        '
        'D_DT1
        '
        Me.D_DT1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.D_DT1.Location = New System.Drawing.Point(528, 6)
        Me.D_DT1.Name = "D_DT1"
        Me.D_DT1.Size = New System.Drawing.Size(100, 23)
        Me.D_DT1.TabIndex = 8
        '
        'B_SEARCH1
        '
        Me.B_SEARCH1.Location = New System.Drawing.Point(633, 6)
        Me.B_SEARCH1.Name = "B_SEARCH1"
        Me.B_SEARCH1.Size = New System.Drawing.Size(60, 23)
        Me.B_SEARCH1.TabIndex = 9
        Me.B_SEARCH1.Text = "Search"
        Me.B_SEARCH1.UseVisualStyleBackColor = True
        '
        'DGV6
        '
        Me.DGV6.AllowUserToAddRows = False
        Me.DGV6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV6.Location = New System.Drawing.Point(3, 35)
        Me.DGV6.Name = "DGV6"
        Me.DGV6.ReadOnly = True
        Me.DGV6.Size = New System.Drawing.Size(680, 290)
        Me.DGV6.TabIndex = 10
        '
        'L_PROJECT
        '
        Me.L_PROJECT.Location = New System.Drawing.Point(10, 10)
        Me.L_PROJECT.Name = "L_PROJECT"
        Me.L_PROJECT.Size = New System.Drawing.Size(140, 23)
        Me.L_PROJECT.TabIndex = 0
        Me.L_PROJECT.Text = "Project"
        '
        'T_PROJECT
        '
        Me.T_PROJECT.Location = New System.Drawing.Point(156, 10)
        Me.T_PROJECT.MaxLength = 250
        Me.T_PROJECT.Name = "T_PROJECT"
        Me.T_PROJECT.Size = New System.Drawing.Size(300, 23)
        Me.T_PROJECT.TabIndex = 1
        '
        'L_HOUSE_TYPE
        '
        Me.L_HOUSE_TYPE.Location = New System.Drawing.Point(10, 39)
        Me.L_HOUSE_TYPE.Name = "L_HOUSE_TYPE"
        Me.L_HOUSE_TYPE.Size = New System.Drawing.Size(140, 23)
        Me.L_HOUSE_TYPE.TabIndex = 2
        Me.L_HOUSE_TYPE.Text = "House Type"
        '
        'T_HOUSE_TYPE
        '
        Me.T_HOUSE_TYPE.Location = New System.Drawing.Point(156, 39)
        Me.T_HOUSE_TYPE.MaxLength = 250
        Me.T_HOUSE_TYPE.Name = "T_HOUSE_TYPE"
        Me.T_HOUSE_TYPE.Size = New System.Drawing.Size(300, 23)
        Me.T_HOUSE_TYPE.TabIndex = 3
        '
        'L_HOUSE_NO
        '
        Me.L_HOUSE_NO.Location = New System.Drawing.Point(10, 68)
        Me.L_HOUSE_NO.Name = "L_HOUSE_NO"
        Me.L_HOUSE_NO.Size = New System.Drawing.Size(140, 23)
        Me.L_HOUSE_NO.TabIndex = 4
        Me.L_HOUSE_NO.Text = "House No"
        '
        'T_HOUSE_NO
        '
        Me.T_HOUSE_NO.Location = New System.Drawing.Point(156, 68)
        Me.T_HOUSE_NO.MaxLength = 250
        Me.T_HOUSE_NO.Name = "T_HOUSE_NO"
        Me.T_HOUSE_NO.Size = New System.Drawing.Size(300, 23)
        Me.T_HOUSE_NO.TabIndex = 5
        '
        'L_STREET_NO
        '
        Me.L_STREET_NO.Location = New System.Drawing.Point(10, 97)
        Me.L_STREET_NO.Name = "L_STREET_NO"
        Me.L_STREET_NO.Size = New System.Drawing.Size(140, 23)
        Me.L_STREET_NO.TabIndex = 6
        Me.L_STREET_NO.Text = "Street No"
        '
        'T_STREET_NO
        '
        Me.T_STREET_NO.Location = New System.Drawing.Point(156, 97)
        Me.T_STREET_NO.MaxLength = 250
        Me.T_STREET_NO.Name = "T_STREET_NO"
        Me.T_STREET_NO.Size = New System.Drawing.Size(300, 23)
        Me.T_STREET_NO.TabIndex = 7
        '
        'MT_ITE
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
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.C_PREFIX)
        Me.Controls.Add(Me.K_INC)
        Me.Controls.Add(Me.L_NAME_EN)
        Me.Controls.Add(Me.T_NAME_EN)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.L_NAME_KH)
        Me.Controls.Add(Me.T_NAME_KH)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.L_ITE_GRO)
        Me.Controls.Add(Me.T_ITE_GRO)
        Me.Controls.Add(Me.B_ITE_GRO)
        Me.Controls.Add(Me.L_UOM)
        Me.Controls.Add(Me.T_UOM)
        Me.Controls.Add(Me.B_UOM)
        Me.Controls.Add(Me.TC)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "MT_ITE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MT_ITE"
        Me.Text = "Item"
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.TP_LEASING.ResumeLayout(False)
        Me.TP_LEASING.PerformLayout()
        Me.TP7.ResumeLayout(False)
        Me.TP7.PerformLayout()
        Me.TP6.ResumeLayout(False)
        Me.TP6.PerformLayout()
        Me.TP5.ResumeLayout(False)
        Me.TP5.PerformLayout()
        Me.TP10.ResumeLayout(False)
        Me.TP10.PerformLayout()
        Me.TP9.ResumeLayout(False)
        Me.TP9.PerformLayout()
        Me.TP8.ResumeLayout(False)
        Me.TP8.PerformLayout()
        Me.TP_POS.ResumeLayout(False)
        Me.TP_POS.PerformLayout()
        Me.TP11.ResumeLayout(False)
        Me.TP11.PerformLayout()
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
