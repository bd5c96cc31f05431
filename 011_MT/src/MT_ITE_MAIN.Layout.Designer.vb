Partial Class MT_ITE_MAIN
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.CTMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CTMS_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMS_REMOVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMS_PRICE = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMS_ATTRIBUTE = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMS_TURN_ON = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMS_TURN_OFF = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMS_SET = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMS_SET_NOT = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMS_RANGE = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.B_F = New System.Windows.Forms.Button()
        Me.B_P = New System.Windows.Forms.Button()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.B_ID = New System.Windows.Forms.Button()
        Me.B_N = New System.Windows.Forms.Button()
        Me.B_L = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.C_PREFIX = New System.Windows.Forms.ComboBox()
        Me.K_INC = New System.Windows.Forms.CheckBox()
        Me.L_NAME_EN = New System.Windows.Forms.Label()
        Me.T_NAME_EN = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.L_ITE_GRO = New System.Windows.Forms.Label()
        Me.T_GRO = New System.Windows.Forms.TextBox()
        Me.B_GRO = New System.Windows.Forms.Button()
        Me.L_UOM = New System.Windows.Forms.Label()
        Me.T_UOM = New System.Windows.Forms.TextBox()
        Me.B_UOM = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.SC = New System.Windows.Forms.SplitContainer()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.TC = New System.Windows.Forms.TabControl()
        Me.TP1 = New System.Windows.Forms.TabPage()
        Me.TP2 = New System.Windows.Forms.TabPage()
        Me.TP3 = New System.Windows.Forms.TabPage()
        Me.TP4 = New System.Windows.Forms.TabPage()
        Me.SC1 = New System.Windows.Forms.SplitContainer()
        Me.DGV1 = New CustomClass.CustomDataGridView()
        Me.B_ATTACH = New System.Windows.Forms.Button()
        Me.B_REMOVE = New System.Windows.Forms.Button()
        Me.B_REMOVE_ALL = New System.Windows.Forms.Button()
        Me.FLP = New System.Windows.Forms.FlowLayoutPanel()
        Me.DGV2 = New CustomClass.CustomDataGridView()
        Me.DGV3 = New CustomClass.CustomDataGridView()
        Me.CTMS.SuspendLayout()
        Me.MAIN.SuspendLayout()
        Me.SC.Panel1.SuspendLayout()
        Me.SC.Panel2.SuspendLayout()
        Me.SC.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.TC.SuspendLayout()
        Me.TP1.SuspendLayout()
        Me.TP2.SuspendLayout()
        Me.TP3.SuspendLayout()
        Me.TP4.SuspendLayout()
        Me.SC1.Panel1.SuspendLayout()
        Me.SC1.Panel2.SuspendLayout()
        Me.SC1.SuspendLayout()
        Me.FLP.SuspendLayout()
        Me.SuspendLayout()
        '
        'CTMS
        '
        Me.CTMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMS_ATTACH, Me.CTMS_REMOVE, Me.ToolStripSeparator1, Me.CTMS_PRICE, Me.ToolStripSeparator2, Me.CTMS_ATTRIBUTE, Me.ToolStripSeparator3, Me.CTMS_TURN_ON, Me.CTMS_TURN_OFF, Me.ToolStripSeparator4, Me.CTMS_SET, Me.CTMS_SET_NOT, Me.CTMS_RANGE})
        Me.CTMS.Name = "CTMS"
        '
        'CTMS_ATTACH
        '
        Me.CTMS_ATTACH.Name = "CTMS_ATTACH"
        Me.CTMS_ATTACH.Text = "Attach Picture"
        '
        'CTMS_REMOVE
        '
        Me.CTMS_REMOVE.Name = "CTMS_REMOVE"
        Me.CTMS_REMOVE.Text = "Remove Picture"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'CTMS_PRICE
        '
        Me.CTMS_PRICE.Name = "CTMS_PRICE"
        Me.CTMS_PRICE.Text = "Change Price"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'CTMS_ATTRIBUTE
        '
        Me.CTMS_ATTRIBUTE.Name = "CTMS_ATTRIBUTE"
        Me.CTMS_ATTRIBUTE.Text = "Clear Attribute"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'CTMS_TURN_ON
        '
        Me.CTMS_TURN_ON.Name = "CTMS_TURN_ON"
        Me.CTMS_TURN_ON.Text = "Hide"
        '
        'CTMS_TURN_OFF
        '
        Me.CTMS_TURN_OFF.Name = "CTMS_TURN_OFF"
        Me.CTMS_TURN_OFF.Text = "Show"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'CTMS_SET
        '
        Me.CTMS_SET.Name = "CTMS_SET"
        Me.CTMS_SET.Text = "Set Public"
        '
        'CTMS_SET_NOT
        '
        Me.CTMS_SET_NOT.Name = "CTMS_SET_NOT"
        Me.CTMS_SET_NOT.Text = "Set Not Public"
        '
        'CTMS_RANGE
        '
        Me.CTMS_RANGE.Name = "CTMS_RANGE"
        Me.CTMS_RANGE.Text = "Change Delivery Range"
        '
        'MAIN
        '
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_COPY, Me.M_ATTACH, Me.M_IMPORT, Me.M_EXPORT, Me.M_CLOSE})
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
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Text = "Close"
        '
        'L_ID
        '
        Me.L_ID.Location = New System.Drawing.Point(12, 34)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(120, 23)
        Me.L_ID.TabIndex = 1
        Me.L_ID.Text = "Main Item ID"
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
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(450, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 23)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Number Prefix"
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
        Me.L_NAME_EN.Text = "Main Item Name"
        '
        'T_NAME_EN
        '
        Me.T_NAME_EN.Location = New System.Drawing.Point(180, 63)
        Me.T_NAME_EN.MaxLength = 250
        Me.T_NAME_EN.Name = "T_NAME_EN"
        Me.T_NAME_EN.Size = New System.Drawing.Size(520, 23)
        Me.T_NAME_EN.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(178, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(2, 23)
        Me.Label5.TabIndex = 14
        '
        'L_ITE_GRO
        '
        Me.L_ITE_GRO.Location = New System.Drawing.Point(12, 92)
        Me.L_ITE_GRO.Name = "L_ITE_GRO"
        Me.L_ITE_GRO.Size = New System.Drawing.Size(162, 23)
        Me.L_ITE_GRO.TabIndex = 15
        Me.L_ITE_GRO.Text = "Item Group"
        '
        'T_GRO
        '
        Me.T_GRO.Location = New System.Drawing.Point(180, 92)
        Me.T_GRO.Name = "T_GRO"
        Me.T_GRO.Size = New System.Drawing.Size(180, 23)
        Me.T_GRO.TabIndex = 16
        '
        'B_GRO
        '
        Me.B_GRO.Location = New System.Drawing.Point(362, 92)
        Me.B_GRO.Name = "B_GRO"
        Me.B_GRO.Size = New System.Drawing.Size(24, 23)
        Me.B_GRO.TabIndex = 17
        Me.B_GRO.TabStop = False
        Me.B_GRO.Text = "..."
        Me.B_GRO.UseVisualStyleBackColor = True
        '
        'L_UOM
        '
        Me.L_UOM.Location = New System.Drawing.Point(12, 121)
        Me.L_UOM.Name = "L_UOM"
        Me.L_UOM.Size = New System.Drawing.Size(162, 23)
        Me.L_UOM.TabIndex = 18
        Me.L_UOM.Text = "Unit of Measure"
        '
        'T_UOM
        '
        Me.T_UOM.Location = New System.Drawing.Point(180, 121)
        Me.T_UOM.Name = "T_UOM"
        Me.T_UOM.Size = New System.Drawing.Size(180, 23)
        Me.T_UOM.TabIndex = 19
        '
        'B_UOM
        '
        Me.B_UOM.Location = New System.Drawing.Point(362, 121)
        Me.B_UOM.Name = "B_UOM"
        Me.B_UOM.Size = New System.Drawing.Size(24, 23)
        Me.B_UOM.TabIndex = 20
        Me.B_UOM.TabStop = False
        Me.B_UOM.Text = "..."
        Me.B_UOM.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Red
        Me.Label22.Location = New System.Drawing.Point(178, 121)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(2, 23)
        Me.Label22.TabIndex = 21
        '
        'SC
        '
        Me.SC.Panel1.Controls.Add(Me.GB1)
        Me.SC.Panel2.Controls.Add(Me.TC)
        Me.SC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SC.Location = New System.Drawing.Point(12, 152)
        Me.SC.Name = "SC"
        Me.SC.Size = New System.Drawing.Size(876, 456)
        Me.SC.TabIndex = 22
        Me.SC.SplitterDistance = 220
        '
        'GB1
        '
        Me.GB1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB1.Location = New System.Drawing.Point(0, 0)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(220, 456)
        Me.GB1.TabIndex = 0
        Me.GB1.Text = "Category"
        '
        'TC
        '
        Me.TC.Controls.Add(Me.TP1)
        Me.TC.Controls.Add(Me.TP2)
        Me.TC.Controls.Add(Me.TP3)
        Me.TC.Controls.Add(Me.TP4)
        Me.TC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TC.Location = New System.Drawing.Point(0, 0)
        Me.TC.Name = "TC"
        Me.TC.SelectedIndex = 0
        Me.TC.Size = New System.Drawing.Size(652, 456)
        Me.TC.TabIndex = 0
        '
        'TP1
        '
        Me.TP1.Controls.Add(Me.SC1)
        Me.TP1.Location = New System.Drawing.Point(4, 22)
        Me.TP1.Name = "TP1"
        Me.TP1.Padding = New System.Windows.Forms.Padding(3)
        Me.TP1.Size = New System.Drawing.Size(644, 430)
        Me.TP1.TabIndex = 0
        Me.TP1.Text = "Products"
        Me.TP1.UseVisualStyleBackColor = True
        '
        'TP2
        '
        Me.TP2.Controls.Add(Me.B_ATTACH)
        Me.TP2.Controls.Add(Me.B_REMOVE)
        Me.TP2.Controls.Add(Me.B_REMOVE_ALL)
        Me.TP2.Controls.Add(Me.FLP)
        Me.TP2.Location = New System.Drawing.Point(4, 22)
        Me.TP2.Name = "TP2"
        Me.TP2.Padding = New System.Windows.Forms.Padding(3)
        Me.TP2.Size = New System.Drawing.Size(644, 430)
        Me.TP2.TabIndex = 1
        Me.TP2.Text = "Pictures"
        Me.TP2.UseVisualStyleBackColor = True
        '
        'TP3
        '
        Me.TP3.Controls.Add(Me.DGV2)
        Me.TP3.Location = New System.Drawing.Point(4, 22)
        Me.TP3.Name = "TP3"
        Me.TP3.Padding = New System.Windows.Forms.Padding(3)
        Me.TP3.Size = New System.Drawing.Size(644, 430)
        Me.TP3.TabIndex = 2
        Me.TP3.Text = "Specification"
        Me.TP3.UseVisualStyleBackColor = True
        '
        'TP4
        '
        Me.TP4.Controls.Add(Me.DGV3)
        Me.TP4.Location = New System.Drawing.Point(4, 22)
        Me.TP4.Name = "TP4"
        Me.TP4.Padding = New System.Windows.Forms.Padding(3)
        Me.TP4.Size = New System.Drawing.Size(644, 430)
        Me.TP4.TabIndex = 3
        Me.TP4.Text = "Package"
        Me.TP4.UseVisualStyleBackColor = True
        '
        'SC1
        '
        Me.SC1.Panel2.Controls.Add(Me.DGV1)
        Me.SC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC1.Location = New System.Drawing.Point(3, 3)
        Me.SC1.Name = "SC1"
        Me.SC1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SC1.Size = New System.Drawing.Size(638, 424)
        Me.SC1.TabIndex = 0
        Me.SC1.SplitterDistance = 150
        '
        'DGV1
        '
        Me.DGV1.ContextMenuStrip = Me.CTMS
        Me.DGV1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV1.Location = New System.Drawing.Point(0, 0)
        Me.DGV1.Name = "DGV1"
        Me.DGV1.Size = New System.Drawing.Size(638, 270)
        Me.DGV1.TabIndex = 0
        '
        'B_ATTACH
        '
        Me.B_ATTACH.Location = New System.Drawing.Point(6, 6)
        Me.B_ATTACH.Name = "B_ATTACH"
        Me.B_ATTACH.Size = New System.Drawing.Size(90, 23)
        Me.B_ATTACH.TabIndex = 0
        Me.B_ATTACH.Text = "Attach"
        Me.B_ATTACH.UseVisualStyleBackColor = True
        '
        'B_REMOVE
        '
        Me.B_REMOVE.Location = New System.Drawing.Point(100, 6)
        Me.B_REMOVE.Name = "B_REMOVE"
        Me.B_REMOVE.Size = New System.Drawing.Size(90, 23)
        Me.B_REMOVE.TabIndex = 1
        Me.B_REMOVE.Text = "Remove"
        Me.B_REMOVE.UseVisualStyleBackColor = True
        '
        'B_REMOVE_ALL
        '
        Me.B_REMOVE_ALL.Location = New System.Drawing.Point(194, 6)
        Me.B_REMOVE_ALL.Name = "B_REMOVE_ALL"
        Me.B_REMOVE_ALL.Size = New System.Drawing.Size(90, 23)
        Me.B_REMOVE_ALL.TabIndex = 2
        Me.B_REMOVE_ALL.Text = "Remove All"
        Me.B_REMOVE_ALL.UseVisualStyleBackColor = True
        '
        'FLP
        '
        Me.FLP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FLP.AutoScroll = True
        Me.FLP.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.FLP.Location = New System.Drawing.Point(6, 35)
        Me.FLP.Name = "FLP"
        Me.FLP.Size = New System.Drawing.Size(632, 389)
        Me.FLP.TabIndex = 3
        '
        'DGV2
        '
        Me.DGV2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV2.Location = New System.Drawing.Point(3, 3)
        Me.DGV2.Name = "DGV2"
        Me.DGV2.Size = New System.Drawing.Size(638, 424)
        Me.DGV2.TabIndex = 0
        '
        'DGV3
        '
        Me.DGV3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV3.Location = New System.Drawing.Point(3, 3)
        Me.DGV3.Name = "DGV3"
        Me.DGV3.Size = New System.Drawing.Size(638, 424)
        Me.DGV3.TabIndex = 0
        '
        'MT_ITE_MAIN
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
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.C_PREFIX)
        Me.Controls.Add(Me.K_INC)
        Me.Controls.Add(Me.L_NAME_EN)
        Me.Controls.Add(Me.T_NAME_EN)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.L_ITE_GRO)
        Me.Controls.Add(Me.T_GRO)
        Me.Controls.Add(Me.B_GRO)
        Me.Controls.Add(Me.L_UOM)
        Me.Controls.Add(Me.T_UOM)
        Me.Controls.Add(Me.B_UOM)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.SC)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "MT_ITE_MAIN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MT_ITE_MAIN"
        Me.Text = "Main Item"
        Me.FLP.ResumeLayout(False)
        Me.FLP.PerformLayout()
        Me.SC1.Panel1.ResumeLayout(False)
        Me.SC1.Panel2.ResumeLayout(False)
        Me.SC1.ResumeLayout(False)
        Me.TP4.ResumeLayout(False)
        Me.TP4.PerformLayout()
        Me.TP3.ResumeLayout(False)
        Me.TP3.PerformLayout()
        Me.TP2.ResumeLayout(False)
        Me.TP2.PerformLayout()
        Me.TP1.ResumeLayout(False)
        Me.TP1.PerformLayout()
        Me.TC.ResumeLayout(False)
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.SC.Panel1.ResumeLayout(False)
        Me.SC.Panel2.ResumeLayout(False)
        Me.SC.ResumeLayout(False)
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.CTMS.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
