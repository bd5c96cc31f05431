Partial Class MT_ITE_GRO
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MT_ITE_GRO))
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_IMPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_EXPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.L_Id = New System.Windows.Forms.Label()
        Me.L_Name = New System.Windows.Forms.Label()
        Me.T_NAME = New System.Windows.Forms.TextBox()
        Me.L_Remark = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.K_INA = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.L_IC = New System.Windows.Forms.Label()
        Me.B_IC = New System.Windows.Forms.Button()
        Me.T_IC = New System.Windows.Forms.TextBox()
        Me.L_REV = New System.Windows.Forms.Label()
        Me.B_REV = New System.Windows.Forms.Button()
        Me.T_REV = New System.Windows.Forms.TextBox()
        Me.L_COGS = New System.Windows.Forms.Label()
        Me.B_COGS = New System.Windows.Forms.Button()
        Me.T_COGS = New System.Windows.Forms.TextBox()
        Me.L_REV_RET = New System.Windows.Forms.Label()
        Me.B_REV_RET = New System.Windows.Forms.Button()
        Me.T_REV_RET = New System.Windows.Forms.TextBox()
        Me.L_AC2 = New System.Windows.Forms.Label()
        Me.B_AC2 = New System.Windows.Forms.Button()
        Me.T_AC2 = New System.Windows.Forms.TextBox()
        Me.L_AC1 = New System.Windows.Forms.Label()
        Me.B_AC1 = New System.Windows.Forms.Button()
        Me.T_AC1 = New System.Windows.Forms.TextBox()
        Me.L_AC4 = New System.Windows.Forms.Label()
        Me.B_AC4 = New System.Windows.Forms.Button()
        Me.T_AC4 = New System.Windows.Forms.TextBox()
        Me.L_AC3 = New System.Windows.Forms.Label()
        Me.B_AC3 = New System.Windows.Forms.Button()
        Me.T_AC3 = New System.Windows.Forms.TextBox()
        Me.L_IA = New System.Windows.Forms.Label()
        Me.B_IA = New System.Windows.Forms.Button()
        Me.T_IA = New System.Windows.Forms.TextBox()
        Me.L_AC5 = New System.Windows.Forms.Label()
        Me.B_AC5 = New System.Windows.Forms.Button()
        Me.T_AC5 = New System.Windows.Forms.TextBox()
        Me.L_IU = New System.Windows.Forms.Label()
        Me.B_IU = New System.Windows.Forms.Button()
        Me.T_IU = New System.Windows.Forms.TextBox()
        Me.GB = New System.Windows.Forms.GroupBox()
        Me.T_DD_NAME = New System.Windows.Forms.TextBox()
        Me.L_DD = New System.Windows.Forms.Label()
        Me.B_DD = New System.Windows.Forms.Button()
        Me.T_DD = New System.Windows.Forms.TextBox()
        Me.T_UR_NAME = New System.Windows.Forms.TextBox()
        Me.L_UR = New System.Windows.Forms.Label()
        Me.B_UR = New System.Windows.Forms.Button()
        Me.T_UR = New System.Windows.Forms.TextBox()
        Me.T_IU_NAME = New System.Windows.Forms.TextBox()
        Me.T_IA_NAME = New System.Windows.Forms.TextBox()
        Me.T_AC5_NAME = New System.Windows.Forms.TextBox()
        Me.T_AC4_NAME = New System.Windows.Forms.TextBox()
        Me.T_AC3_NAME = New System.Windows.Forms.TextBox()
        Me.T_AC2_NAME = New System.Windows.Forms.TextBox()
        Me.T_AC1_NAME = New System.Windows.Forms.TextBox()
        Me.T_COGS_NAME = New System.Windows.Forms.TextBox()
        Me.T_REV_RET_NAME = New System.Windows.Forms.TextBox()
        Me.T_REV_NAME = New System.Windows.Forms.TextBox()
        Me.T_IC_NAME = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.L_BAL = New System.Windows.Forms.Label()
        Me.B_N = New System.Windows.Forms.Button()
        Me.B_L = New System.Windows.Forms.Button()
        Me.B_F = New System.Windows.Forms.Button()
        Me.B_P = New System.Windows.Forms.Button()
        Me.B_ID = New System.Windows.Forms.Button()
        Me.K_POS = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.T_SORT = New System.Windows.Forms.TextBox()
        Me.P_PIC = New System.Windows.Forms.PictureBox()
        Me.CTMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CTMS_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMS_REMOVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMS_OPEN = New System.Windows.Forms.ToolStripMenuItem()
        Me.C_PREFIX = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.K_ADD_ON = New System.Windows.Forms.CheckBox()
        Me.T_AD_NAME = New System.Windows.Forms.TextBox()
        Me.L_AD = New System.Windows.Forms.Label()
        Me.B_AD = New System.Windows.Forms.Button()
        Me.T_AD = New System.Windows.Forms.TextBox()
        Me.T_DE_NAME = New System.Windows.Forms.TextBox()
        Me.L_DE = New System.Windows.Forms.Label()
        Me.B_DE = New System.Windows.Forms.Button()
        Me.T_DE = New System.Windows.Forms.TextBox()
        Me.MAIN.SuspendLayout()
        Me.GB.SuspendLayout()
        CType(Me.P_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CTMS.SuspendLayout()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DUP, Me.M_DELETE, Me.M_IMPORT, Me.M_EXPORT, Me.M_ATTACH, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(844, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_NEW
        '
        Me.M_NEW.Name = "M_NEW"
        Me.M_NEW.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.M_NEW.Size = New System.Drawing.Size(43, 20)
        Me.M_NEW.Text = "New"
        '
        'M_SAVE
        '
        Me.M_SAVE.Enabled = False
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        '
        'M_DUP
        '
        Me.M_DUP.Enabled = False
        Me.M_DUP.Name = "M_DUP"
        Me.M_DUP.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.M_DUP.Size = New System.Drawing.Size(46, 20)
        Me.M_DUP.Text = "Copy"
        '
        'M_DELETE
        '
        Me.M_DELETE.Enabled = False
        Me.M_DELETE.Name = "M_DELETE"
        Me.M_DELETE.Size = New System.Drawing.Size(53, 20)
        Me.M_DELETE.Text = "Delete"
        '
        'M_IMPORT
        '
        Me.M_IMPORT.Name = "M_IMPORT"
        Me.M_IMPORT.Size = New System.Drawing.Size(56, 20)
        Me.M_IMPORT.Text = "Import"
        '
        'M_EXPORT
        '
        Me.M_EXPORT.Name = "M_EXPORT"
        Me.M_EXPORT.Size = New System.Drawing.Size(53, 20)
        Me.M_EXPORT.Text = "Export"
        '
        'M_ATTACH
        '
        Me.M_ATTACH.Enabled = False
        Me.M_ATTACH.Name = "M_ATTACH"
        Me.M_ATTACH.Size = New System.Drawing.Size(87, 20)
        Me.M_ATTACH.Text = "Attachments"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(180, 34)
        Me.T_ID.MaxLength = 100
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_ID.TabIndex = 5
        '
        'L_Id
        '
        Me.L_Id.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Id.Location = New System.Drawing.Point(12, 34)
        Me.L_Id.Name = "L_Id"
        Me.L_Id.Size = New System.Drawing.Size(120, 23)
        Me.L_Id.TabIndex = 1
        Me.L_Id.Text = "Item Group Code"
        Me.L_Id.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_Name
        '
        Me.L_Name.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Name.Location = New System.Drawing.Point(12, 92)
        Me.L_Name.Name = "L_Name"
        Me.L_Name.Size = New System.Drawing.Size(162, 23)
        Me.L_Name.TabIndex = 15
        Me.L_Name.Text = "Item Group Name"
        Me.L_Name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_NAME
        '
        Me.T_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME.Location = New System.Drawing.Point(180, 92)
        Me.T_NAME.MaxLength = 250
        Me.T_NAME.Name = "T_NAME"
        Me.T_NAME.Size = New System.Drawing.Size(530, 23)
        Me.T_NAME.TabIndex = 17
        '
        'L_Remark
        '
        Me.L_Remark.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Remark.Location = New System.Drawing.Point(12, 121)
        Me.L_Remark.Name = "L_Remark"
        Me.L_Remark.Size = New System.Drawing.Size(162, 23)
        Me.L_Remark.TabIndex = 18
        Me.L_Remark.Text = "Remark"
        Me.L_Remark.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DESC
        '
        Me.T_DESC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC.Location = New System.Drawing.Point(180, 121)
        Me.T_DESC.MaxLength = 2000
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.Size = New System.Drawing.Size(530, 23)
        Me.T_DESC.TabIndex = 19
        '
        'K_INA
        '
        Me.K_INA.AutoSize = True
        Me.K_INA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_INA.Location = New System.Drawing.Point(625, 152)
        Me.K_INA.Name = "K_INA"
        Me.K_INA.Size = New System.Drawing.Size(67, 19)
        Me.K_INA.TabIndex = 24
        Me.K_INA.Text = "Inactive"
        Me.K_INA.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(180, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(2, 23)
        Me.Label4.TabIndex = 4
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(666, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 23)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Recommend: 3 Characters"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Red
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(180, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(2, 23)
        Me.Label2.TabIndex = 16
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_IC
        '
        Me.L_IC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_IC.Location = New System.Drawing.Point(12, 22)
        Me.L_IC.Name = "L_IC"
        Me.L_IC.Size = New System.Drawing.Size(179, 23)
        Me.L_IC.TabIndex = 0
        Me.L_IC.Text = "Inventory (Asset)"
        Me.L_IC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_IC
        '
        Me.B_IC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_IC.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_IC.FlatAppearance.BorderSize = 0
        Me.B_IC.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_IC.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_IC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_IC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_IC.Image = CType(resources.GetObject("B_IC.Image"), System.Drawing.Image)
        Me.B_IC.Location = New System.Drawing.Point(374, 22)
        Me.B_IC.Name = "B_IC"
        Me.B_IC.Size = New System.Drawing.Size(20, 23)
        Me.B_IC.TabIndex = 2
        Me.B_IC.TabStop = False
        Me.B_IC.UseVisualStyleBackColor = True
        '
        'T_IC
        '
        Me.T_IC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_IC.Location = New System.Drawing.Point(197, 22)
        Me.T_IC.MaxLength = 100
        Me.T_IC.Name = "T_IC"
        Me.T_IC.Size = New System.Drawing.Size(171, 23)
        Me.T_IC.TabIndex = 1
        '
        'L_REV
        '
        Me.L_REV.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_REV.Location = New System.Drawing.Point(12, 51)
        Me.L_REV.Name = "L_REV"
        Me.L_REV.Size = New System.Drawing.Size(179, 23)
        Me.L_REV.TabIndex = 4
        Me.L_REV.Text = "Sale"
        Me.L_REV.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_REV
        '
        Me.B_REV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_REV.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_REV.FlatAppearance.BorderSize = 0
        Me.B_REV.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_REV.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_REV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_REV.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_REV.Image = CType(resources.GetObject("B_REV.Image"), System.Drawing.Image)
        Me.B_REV.Location = New System.Drawing.Point(374, 51)
        Me.B_REV.Name = "B_REV"
        Me.B_REV.Size = New System.Drawing.Size(20, 23)
        Me.B_REV.TabIndex = 6
        Me.B_REV.TabStop = False
        Me.B_REV.UseVisualStyleBackColor = True
        '
        'T_REV
        '
        Me.T_REV.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REV.Location = New System.Drawing.Point(197, 51)
        Me.T_REV.MaxLength = 100
        Me.T_REV.Name = "T_REV"
        Me.T_REV.Size = New System.Drawing.Size(171, 23)
        Me.T_REV.TabIndex = 5
        '
        'L_COGS
        '
        Me.L_COGS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_COGS.Location = New System.Drawing.Point(12, 109)
        Me.L_COGS.Name = "L_COGS"
        Me.L_COGS.Size = New System.Drawing.Size(179, 23)
        Me.L_COGS.TabIndex = 12
        Me.L_COGS.Text = "Cost of Goods Sold (COGS)"
        Me.L_COGS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_COGS
        '
        Me.B_COGS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_COGS.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_COGS.FlatAppearance.BorderSize = 0
        Me.B_COGS.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_COGS.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_COGS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_COGS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_COGS.Image = CType(resources.GetObject("B_COGS.Image"), System.Drawing.Image)
        Me.B_COGS.Location = New System.Drawing.Point(374, 109)
        Me.B_COGS.Name = "B_COGS"
        Me.B_COGS.Size = New System.Drawing.Size(20, 23)
        Me.B_COGS.TabIndex = 14
        Me.B_COGS.TabStop = False
        Me.B_COGS.UseVisualStyleBackColor = True
        '
        'T_COGS
        '
        Me.T_COGS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_COGS.Location = New System.Drawing.Point(197, 109)
        Me.T_COGS.MaxLength = 100
        Me.T_COGS.Name = "T_COGS"
        Me.T_COGS.Size = New System.Drawing.Size(171, 23)
        Me.T_COGS.TabIndex = 13
        '
        'L_REV_RET
        '
        Me.L_REV_RET.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_REV_RET.Location = New System.Drawing.Point(12, 80)
        Me.L_REV_RET.Name = "L_REV_RET"
        Me.L_REV_RET.Size = New System.Drawing.Size(179, 23)
        Me.L_REV_RET.TabIndex = 8
        Me.L_REV_RET.Text = "Sale Return"
        Me.L_REV_RET.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_REV_RET
        '
        Me.B_REV_RET.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_REV_RET.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_REV_RET.FlatAppearance.BorderSize = 0
        Me.B_REV_RET.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_REV_RET.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_REV_RET.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_REV_RET.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_REV_RET.Image = CType(resources.GetObject("B_REV_RET.Image"), System.Drawing.Image)
        Me.B_REV_RET.Location = New System.Drawing.Point(374, 80)
        Me.B_REV_RET.Name = "B_REV_RET"
        Me.B_REV_RET.Size = New System.Drawing.Size(20, 23)
        Me.B_REV_RET.TabIndex = 10
        Me.B_REV_RET.TabStop = False
        Me.B_REV_RET.UseVisualStyleBackColor = True
        '
        'T_REV_RET
        '
        Me.T_REV_RET.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REV_RET.Location = New System.Drawing.Point(197, 80)
        Me.T_REV_RET.MaxLength = 100
        Me.T_REV_RET.Name = "T_REV_RET"
        Me.T_REV_RET.Size = New System.Drawing.Size(171, 23)
        Me.T_REV_RET.TabIndex = 9
        '
        'L_AC2
        '
        Me.L_AC2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC2.Location = New System.Drawing.Point(12, 167)
        Me.L_AC2.Name = "L_AC2"
        Me.L_AC2.Size = New System.Drawing.Size(179, 23)
        Me.L_AC2.TabIndex = 20
        Me.L_AC2.Text = "AC2"
        Me.L_AC2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_AC2
        '
        Me.B_AC2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_AC2.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_AC2.FlatAppearance.BorderSize = 0
        Me.B_AC2.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_AC2.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_AC2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_AC2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_AC2.Image = CType(resources.GetObject("B_AC2.Image"), System.Drawing.Image)
        Me.B_AC2.Location = New System.Drawing.Point(374, 167)
        Me.B_AC2.Name = "B_AC2"
        Me.B_AC2.Size = New System.Drawing.Size(20, 23)
        Me.B_AC2.TabIndex = 22
        Me.B_AC2.TabStop = False
        Me.B_AC2.UseVisualStyleBackColor = True
        '
        'T_AC2
        '
        Me.T_AC2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AC2.Location = New System.Drawing.Point(197, 167)
        Me.T_AC2.MaxLength = 100
        Me.T_AC2.Name = "T_AC2"
        Me.T_AC2.Size = New System.Drawing.Size(171, 23)
        Me.T_AC2.TabIndex = 21
        '
        'L_AC1
        '
        Me.L_AC1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC1.Location = New System.Drawing.Point(12, 138)
        Me.L_AC1.Name = "L_AC1"
        Me.L_AC1.Size = New System.Drawing.Size(179, 23)
        Me.L_AC1.TabIndex = 16
        Me.L_AC1.Text = "AC1"
        Me.L_AC1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_AC1
        '
        Me.B_AC1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_AC1.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_AC1.FlatAppearance.BorderSize = 0
        Me.B_AC1.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_AC1.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_AC1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_AC1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_AC1.Image = CType(resources.GetObject("B_AC1.Image"), System.Drawing.Image)
        Me.B_AC1.Location = New System.Drawing.Point(374, 138)
        Me.B_AC1.Name = "B_AC1"
        Me.B_AC1.Size = New System.Drawing.Size(20, 23)
        Me.B_AC1.TabIndex = 18
        Me.B_AC1.TabStop = False
        Me.B_AC1.UseVisualStyleBackColor = True
        '
        'T_AC1
        '
        Me.T_AC1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AC1.Location = New System.Drawing.Point(197, 138)
        Me.T_AC1.MaxLength = 100
        Me.T_AC1.Name = "T_AC1"
        Me.T_AC1.Size = New System.Drawing.Size(171, 23)
        Me.T_AC1.TabIndex = 17
        '
        'L_AC4
        '
        Me.L_AC4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC4.Location = New System.Drawing.Point(12, 225)
        Me.L_AC4.Name = "L_AC4"
        Me.L_AC4.Size = New System.Drawing.Size(179, 23)
        Me.L_AC4.TabIndex = 28
        Me.L_AC4.Text = "AC4"
        Me.L_AC4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_AC4
        '
        Me.B_AC4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_AC4.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_AC4.FlatAppearance.BorderSize = 0
        Me.B_AC4.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_AC4.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_AC4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_AC4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_AC4.Image = CType(resources.GetObject("B_AC4.Image"), System.Drawing.Image)
        Me.B_AC4.Location = New System.Drawing.Point(374, 225)
        Me.B_AC4.Name = "B_AC4"
        Me.B_AC4.Size = New System.Drawing.Size(20, 23)
        Me.B_AC4.TabIndex = 30
        Me.B_AC4.TabStop = False
        Me.B_AC4.UseVisualStyleBackColor = True
        '
        'T_AC4
        '
        Me.T_AC4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AC4.Location = New System.Drawing.Point(197, 225)
        Me.T_AC4.MaxLength = 100
        Me.T_AC4.Name = "T_AC4"
        Me.T_AC4.Size = New System.Drawing.Size(171, 23)
        Me.T_AC4.TabIndex = 29
        '
        'L_AC3
        '
        Me.L_AC3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC3.Location = New System.Drawing.Point(12, 196)
        Me.L_AC3.Name = "L_AC3"
        Me.L_AC3.Size = New System.Drawing.Size(179, 23)
        Me.L_AC3.TabIndex = 24
        Me.L_AC3.Text = "AC3"
        Me.L_AC3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_AC3
        '
        Me.B_AC3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_AC3.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_AC3.FlatAppearance.BorderSize = 0
        Me.B_AC3.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_AC3.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_AC3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_AC3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_AC3.Image = CType(resources.GetObject("B_AC3.Image"), System.Drawing.Image)
        Me.B_AC3.Location = New System.Drawing.Point(374, 196)
        Me.B_AC3.Name = "B_AC3"
        Me.B_AC3.Size = New System.Drawing.Size(20, 23)
        Me.B_AC3.TabIndex = 26
        Me.B_AC3.TabStop = False
        Me.B_AC3.UseVisualStyleBackColor = True
        '
        'T_AC3
        '
        Me.T_AC3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AC3.Location = New System.Drawing.Point(197, 196)
        Me.T_AC3.MaxLength = 100
        Me.T_AC3.Name = "T_AC3"
        Me.T_AC3.Size = New System.Drawing.Size(171, 23)
        Me.T_AC3.TabIndex = 25
        '
        'L_IA
        '
        Me.L_IA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_IA.Location = New System.Drawing.Point(12, 283)
        Me.L_IA.Name = "L_IA"
        Me.L_IA.Size = New System.Drawing.Size(179, 23)
        Me.L_IA.TabIndex = 36
        Me.L_IA.Text = "Inventory Adjustment Expense"
        Me.L_IA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_IA
        '
        Me.B_IA.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_IA.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_IA.FlatAppearance.BorderSize = 0
        Me.B_IA.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_IA.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_IA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_IA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_IA.Image = CType(resources.GetObject("B_IA.Image"), System.Drawing.Image)
        Me.B_IA.Location = New System.Drawing.Point(374, 283)
        Me.B_IA.Name = "B_IA"
        Me.B_IA.Size = New System.Drawing.Size(20, 23)
        Me.B_IA.TabIndex = 38
        Me.B_IA.TabStop = False
        Me.B_IA.UseVisualStyleBackColor = True
        '
        'T_IA
        '
        Me.T_IA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_IA.Location = New System.Drawing.Point(197, 283)
        Me.T_IA.MaxLength = 100
        Me.T_IA.Name = "T_IA"
        Me.T_IA.Size = New System.Drawing.Size(171, 23)
        Me.T_IA.TabIndex = 37
        '
        'L_AC5
        '
        Me.L_AC5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC5.Location = New System.Drawing.Point(12, 254)
        Me.L_AC5.Name = "L_AC5"
        Me.L_AC5.Size = New System.Drawing.Size(179, 23)
        Me.L_AC5.TabIndex = 32
        Me.L_AC5.Text = "AC5"
        Me.L_AC5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_AC5
        '
        Me.B_AC5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_AC5.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_AC5.FlatAppearance.BorderSize = 0
        Me.B_AC5.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_AC5.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_AC5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_AC5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_AC5.Image = CType(resources.GetObject("B_AC5.Image"), System.Drawing.Image)
        Me.B_AC5.Location = New System.Drawing.Point(374, 254)
        Me.B_AC5.Name = "B_AC5"
        Me.B_AC5.Size = New System.Drawing.Size(20, 23)
        Me.B_AC5.TabIndex = 34
        Me.B_AC5.TabStop = False
        Me.B_AC5.UseVisualStyleBackColor = True
        '
        'T_AC5
        '
        Me.T_AC5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AC5.Location = New System.Drawing.Point(197, 254)
        Me.T_AC5.MaxLength = 100
        Me.T_AC5.Name = "T_AC5"
        Me.T_AC5.Size = New System.Drawing.Size(171, 23)
        Me.T_AC5.TabIndex = 33
        '
        'L_IU
        '
        Me.L_IU.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_IU.Location = New System.Drawing.Point(12, 312)
        Me.L_IU.Name = "L_IU"
        Me.L_IU.Size = New System.Drawing.Size(179, 23)
        Me.L_IU.TabIndex = 40
        Me.L_IU.Text = "Internal Usage Expense"
        Me.L_IU.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_IU
        '
        Me.B_IU.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_IU.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_IU.FlatAppearance.BorderSize = 0
        Me.B_IU.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_IU.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_IU.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_IU.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_IU.Image = CType(resources.GetObject("B_IU.Image"), System.Drawing.Image)
        Me.B_IU.Location = New System.Drawing.Point(374, 312)
        Me.B_IU.Name = "B_IU"
        Me.B_IU.Size = New System.Drawing.Size(20, 23)
        Me.B_IU.TabIndex = 42
        Me.B_IU.TabStop = False
        Me.B_IU.UseVisualStyleBackColor = True
        '
        'T_IU
        '
        Me.T_IU.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_IU.Location = New System.Drawing.Point(197, 312)
        Me.T_IU.MaxLength = 100
        Me.T_IU.Name = "T_IU"
        Me.T_IU.Size = New System.Drawing.Size(171, 23)
        Me.T_IU.TabIndex = 41
        '
        'GB
        '
        Me.GB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GB.Controls.Add(Me.T_DE_NAME)
        Me.GB.Controls.Add(Me.L_DE)
        Me.GB.Controls.Add(Me.B_DE)
        Me.GB.Controls.Add(Me.T_DE)
        Me.GB.Controls.Add(Me.T_AD_NAME)
        Me.GB.Controls.Add(Me.L_AD)
        Me.GB.Controls.Add(Me.B_AD)
        Me.GB.Controls.Add(Me.T_AD)
        Me.GB.Controls.Add(Me.T_DD_NAME)
        Me.GB.Controls.Add(Me.L_DD)
        Me.GB.Controls.Add(Me.B_DD)
        Me.GB.Controls.Add(Me.T_DD)
        Me.GB.Controls.Add(Me.T_UR_NAME)
        Me.GB.Controls.Add(Me.L_UR)
        Me.GB.Controls.Add(Me.B_UR)
        Me.GB.Controls.Add(Me.T_UR)
        Me.GB.Controls.Add(Me.T_IU_NAME)
        Me.GB.Controls.Add(Me.T_IA_NAME)
        Me.GB.Controls.Add(Me.T_AC5_NAME)
        Me.GB.Controls.Add(Me.T_AC4_NAME)
        Me.GB.Controls.Add(Me.T_AC3_NAME)
        Me.GB.Controls.Add(Me.T_AC2_NAME)
        Me.GB.Controls.Add(Me.T_AC1_NAME)
        Me.GB.Controls.Add(Me.T_COGS_NAME)
        Me.GB.Controls.Add(Me.T_REV_RET_NAME)
        Me.GB.Controls.Add(Me.T_REV_NAME)
        Me.GB.Controls.Add(Me.T_IC_NAME)
        Me.GB.Controls.Add(Me.T_IC)
        Me.GB.Controls.Add(Me.L_IU)
        Me.GB.Controls.Add(Me.L_IA)
        Me.GB.Controls.Add(Me.B_IU)
        Me.GB.Controls.Add(Me.B_IC)
        Me.GB.Controls.Add(Me.T_IU)
        Me.GB.Controls.Add(Me.L_IC)
        Me.GB.Controls.Add(Me.B_IA)
        Me.GB.Controls.Add(Me.T_REV)
        Me.GB.Controls.Add(Me.T_IA)
        Me.GB.Controls.Add(Me.B_REV)
        Me.GB.Controls.Add(Me.L_AC5)
        Me.GB.Controls.Add(Me.L_REV)
        Me.GB.Controls.Add(Me.B_AC5)
        Me.GB.Controls.Add(Me.T_REV_RET)
        Me.GB.Controls.Add(Me.T_AC5)
        Me.GB.Controls.Add(Me.B_REV_RET)
        Me.GB.Controls.Add(Me.L_AC4)
        Me.GB.Controls.Add(Me.L_REV_RET)
        Me.GB.Controls.Add(Me.B_AC4)
        Me.GB.Controls.Add(Me.T_COGS)
        Me.GB.Controls.Add(Me.T_AC4)
        Me.GB.Controls.Add(Me.B_COGS)
        Me.GB.Controls.Add(Me.L_AC3)
        Me.GB.Controls.Add(Me.L_COGS)
        Me.GB.Controls.Add(Me.B_AC3)
        Me.GB.Controls.Add(Me.T_AC1)
        Me.GB.Controls.Add(Me.T_AC3)
        Me.GB.Controls.Add(Me.B_AC1)
        Me.GB.Controls.Add(Me.L_AC2)
        Me.GB.Controls.Add(Me.L_AC1)
        Me.GB.Controls.Add(Me.B_AC2)
        Me.GB.Controls.Add(Me.T_AC2)
        Me.GB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB.Location = New System.Drawing.Point(12, 179)
        Me.GB.Name = "GB"
        Me.GB.Size = New System.Drawing.Size(820, 470)
        Me.GB.TabIndex = 25
        Me.GB.TabStop = False
        Me.GB.Text = "Account Setting"
        '
        'T_DD_NAME
        '
        Me.T_DD_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DD_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DD_NAME.Location = New System.Drawing.Point(400, 370)
        Me.T_DD_NAME.MaxLength = 100
        Me.T_DD_NAME.Name = "T_DD_NAME"
        Me.T_DD_NAME.ReadOnly = True
        Me.T_DD_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_DD_NAME.TabIndex = 51
        Me.T_DD_NAME.TabStop = False
        '
        'L_DD
        '
        Me.L_DD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DD.Location = New System.Drawing.Point(12, 370)
        Me.L_DD.Name = "L_DD"
        Me.L_DD.Size = New System.Drawing.Size(179, 23)
        Me.L_DD.TabIndex = 48
        Me.L_DD.Text = "Deferred Discount"
        Me.L_DD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_DD
        '
        Me.B_DD.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_DD.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_DD.FlatAppearance.BorderSize = 0
        Me.B_DD.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_DD.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_DD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_DD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_DD.Image = CType(resources.GetObject("B_DD.Image"), System.Drawing.Image)
        Me.B_DD.Location = New System.Drawing.Point(374, 370)
        Me.B_DD.Name = "B_DD"
        Me.B_DD.Size = New System.Drawing.Size(20, 23)
        Me.B_DD.TabIndex = 50
        Me.B_DD.TabStop = False
        Me.B_DD.UseVisualStyleBackColor = True
        '
        'T_DD
        '
        Me.T_DD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DD.Location = New System.Drawing.Point(197, 370)
        Me.T_DD.MaxLength = 100
        Me.T_DD.Name = "T_DD"
        Me.T_DD.Size = New System.Drawing.Size(171, 23)
        Me.T_DD.TabIndex = 49
        '
        'T_UR_NAME
        '
        Me.T_UR_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_UR_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_UR_NAME.Location = New System.Drawing.Point(400, 341)
        Me.T_UR_NAME.MaxLength = 100
        Me.T_UR_NAME.Name = "T_UR_NAME"
        Me.T_UR_NAME.ReadOnly = True
        Me.T_UR_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_UR_NAME.TabIndex = 47
        Me.T_UR_NAME.TabStop = False
        '
        'L_UR
        '
        Me.L_UR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_UR.Location = New System.Drawing.Point(12, 341)
        Me.L_UR.Name = "L_UR"
        Me.L_UR.Size = New System.Drawing.Size(179, 23)
        Me.L_UR.TabIndex = 44
        Me.L_UR.Text = "Unearned Revenue"
        Me.L_UR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_UR
        '
        Me.B_UR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_UR.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_UR.FlatAppearance.BorderSize = 0
        Me.B_UR.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_UR.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_UR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_UR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_UR.Image = CType(resources.GetObject("B_UR.Image"), System.Drawing.Image)
        Me.B_UR.Location = New System.Drawing.Point(374, 341)
        Me.B_UR.Name = "B_UR"
        Me.B_UR.Size = New System.Drawing.Size(20, 23)
        Me.B_UR.TabIndex = 46
        Me.B_UR.TabStop = False
        Me.B_UR.UseVisualStyleBackColor = True
        '
        'T_UR
        '
        Me.T_UR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_UR.Location = New System.Drawing.Point(197, 341)
        Me.T_UR.MaxLength = 100
        Me.T_UR.Name = "T_UR"
        Me.T_UR.Size = New System.Drawing.Size(171, 23)
        Me.T_UR.TabIndex = 45
        '
        'T_IU_NAME
        '
        Me.T_IU_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_IU_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_IU_NAME.Location = New System.Drawing.Point(400, 312)
        Me.T_IU_NAME.MaxLength = 100
        Me.T_IU_NAME.Name = "T_IU_NAME"
        Me.T_IU_NAME.ReadOnly = True
        Me.T_IU_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_IU_NAME.TabIndex = 43
        Me.T_IU_NAME.TabStop = False
        '
        'T_IA_NAME
        '
        Me.T_IA_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_IA_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_IA_NAME.Location = New System.Drawing.Point(400, 283)
        Me.T_IA_NAME.MaxLength = 100
        Me.T_IA_NAME.Name = "T_IA_NAME"
        Me.T_IA_NAME.ReadOnly = True
        Me.T_IA_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_IA_NAME.TabIndex = 39
        Me.T_IA_NAME.TabStop = False
        '
        'T_AC5_NAME
        '
        Me.T_AC5_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_AC5_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AC5_NAME.Location = New System.Drawing.Point(400, 254)
        Me.T_AC5_NAME.MaxLength = 100
        Me.T_AC5_NAME.Name = "T_AC5_NAME"
        Me.T_AC5_NAME.ReadOnly = True
        Me.T_AC5_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_AC5_NAME.TabIndex = 35
        Me.T_AC5_NAME.TabStop = False
        '
        'T_AC4_NAME
        '
        Me.T_AC4_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_AC4_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AC4_NAME.Location = New System.Drawing.Point(400, 225)
        Me.T_AC4_NAME.MaxLength = 100
        Me.T_AC4_NAME.Name = "T_AC4_NAME"
        Me.T_AC4_NAME.ReadOnly = True
        Me.T_AC4_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_AC4_NAME.TabIndex = 31
        Me.T_AC4_NAME.TabStop = False
        '
        'T_AC3_NAME
        '
        Me.T_AC3_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_AC3_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AC3_NAME.Location = New System.Drawing.Point(400, 196)
        Me.T_AC3_NAME.MaxLength = 100
        Me.T_AC3_NAME.Name = "T_AC3_NAME"
        Me.T_AC3_NAME.ReadOnly = True
        Me.T_AC3_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_AC3_NAME.TabIndex = 27
        Me.T_AC3_NAME.TabStop = False
        '
        'T_AC2_NAME
        '
        Me.T_AC2_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_AC2_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AC2_NAME.Location = New System.Drawing.Point(400, 167)
        Me.T_AC2_NAME.MaxLength = 100
        Me.T_AC2_NAME.Name = "T_AC2_NAME"
        Me.T_AC2_NAME.ReadOnly = True
        Me.T_AC2_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_AC2_NAME.TabIndex = 23
        Me.T_AC2_NAME.TabStop = False
        '
        'T_AC1_NAME
        '
        Me.T_AC1_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_AC1_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AC1_NAME.Location = New System.Drawing.Point(400, 138)
        Me.T_AC1_NAME.MaxLength = 100
        Me.T_AC1_NAME.Name = "T_AC1_NAME"
        Me.T_AC1_NAME.ReadOnly = True
        Me.T_AC1_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_AC1_NAME.TabIndex = 19
        Me.T_AC1_NAME.TabStop = False
        '
        'T_COGS_NAME
        '
        Me.T_COGS_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_COGS_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_COGS_NAME.Location = New System.Drawing.Point(400, 109)
        Me.T_COGS_NAME.MaxLength = 100
        Me.T_COGS_NAME.Name = "T_COGS_NAME"
        Me.T_COGS_NAME.ReadOnly = True
        Me.T_COGS_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_COGS_NAME.TabIndex = 15
        Me.T_COGS_NAME.TabStop = False
        '
        'T_REV_RET_NAME
        '
        Me.T_REV_RET_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_REV_RET_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REV_RET_NAME.Location = New System.Drawing.Point(400, 80)
        Me.T_REV_RET_NAME.MaxLength = 100
        Me.T_REV_RET_NAME.Name = "T_REV_RET_NAME"
        Me.T_REV_RET_NAME.ReadOnly = True
        Me.T_REV_RET_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_REV_RET_NAME.TabIndex = 11
        Me.T_REV_RET_NAME.TabStop = False
        '
        'T_REV_NAME
        '
        Me.T_REV_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_REV_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REV_NAME.Location = New System.Drawing.Point(400, 51)
        Me.T_REV_NAME.MaxLength = 100
        Me.T_REV_NAME.Name = "T_REV_NAME"
        Me.T_REV_NAME.ReadOnly = True
        Me.T_REV_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_REV_NAME.TabIndex = 7
        Me.T_REV_NAME.TabStop = False
        '
        'T_IC_NAME
        '
        Me.T_IC_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_IC_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_IC_NAME.Location = New System.Drawing.Point(400, 22)
        Me.T_IC_NAME.MaxLength = 100
        Me.T_IC_NAME.Name = "T_IC_NAME"
        Me.T_IC_NAME.ReadOnly = True
        Me.T_IC_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_IC_NAME.TabIndex = 3
        Me.T_IC_NAME.TabStop = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Red
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(180, 63)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(2, 23)
        Me.Label7.TabIndex = 13
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_TYPE
        '
        Me.C_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.FormattingEnabled = True
        Me.C_TYPE.Location = New System.Drawing.Point(180, 63)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_TYPE.TabIndex = 14
        '
        'L_BAL
        '
        Me.L_BAL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_BAL.Location = New System.Drawing.Point(12, 63)
        Me.L_BAL.Name = "L_BAL"
        Me.L_BAL.Size = New System.Drawing.Size(162, 23)
        Me.L_BAL.TabIndex = 12
        Me.L_BAL.Text = "Item Group Type"
        Me.L_BAL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_N
        '
        Me.B_N.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_N.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_N.FlatAppearance.BorderSize = 0
        Me.B_N.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.B_N.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_N.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_N.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_N.Image = CType(resources.GetObject("B_N.Image"), System.Drawing.Image)
        Me.B_N.Location = New System.Drawing.Point(412, 34)
        Me.B_N.Name = "B_N"
        Me.B_N.Size = New System.Drawing.Size(16, 23)
        Me.B_N.TabIndex = 7
        Me.B_N.TabStop = False
        Me.B_N.UseVisualStyleBackColor = True
        '
        'B_L
        '
        Me.B_L.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_L.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_L.FlatAppearance.BorderSize = 0
        Me.B_L.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.B_L.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_L.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_L.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_L.Image = CType(resources.GetObject("B_L.Image"), System.Drawing.Image)
        Me.B_L.Location = New System.Drawing.Point(434, 34)
        Me.B_L.Name = "B_L"
        Me.B_L.Size = New System.Drawing.Size(16, 23)
        Me.B_L.TabIndex = 8
        Me.B_L.TabStop = False
        Me.B_L.UseVisualStyleBackColor = True
        '
        'B_F
        '
        Me.B_F.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_F.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_F.FlatAppearance.BorderSize = 0
        Me.B_F.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.B_F.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_F.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_F.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_F.Image = CType(resources.GetObject("B_F.Image"), System.Drawing.Image)
        Me.B_F.Location = New System.Drawing.Point(136, 34)
        Me.B_F.Name = "B_F"
        Me.B_F.Size = New System.Drawing.Size(16, 23)
        Me.B_F.TabIndex = 2
        Me.B_F.TabStop = False
        Me.B_F.UseVisualStyleBackColor = True
        '
        'B_P
        '
        Me.B_P.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_P.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_P.FlatAppearance.BorderSize = 0
        Me.B_P.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.B_P.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_P.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_P.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_P.Image = CType(resources.GetObject("B_P.Image"), System.Drawing.Image)
        Me.B_P.Location = New System.Drawing.Point(158, 34)
        Me.B_P.Name = "B_P"
        Me.B_P.Size = New System.Drawing.Size(16, 23)
        Me.B_P.TabIndex = 3
        Me.B_P.TabStop = False
        Me.B_P.UseVisualStyleBackColor = True
        '
        'B_ID
        '
        Me.B_ID.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_ID.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_ID.FlatAppearance.BorderSize = 0
        Me.B_ID.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_ID.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_ID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_ID.Image = CType(resources.GetObject("B_ID.Image"), System.Drawing.Image)
        Me.B_ID.Location = New System.Drawing.Point(386, 34)
        Me.B_ID.Name = "B_ID"
        Me.B_ID.Size = New System.Drawing.Size(20, 23)
        Me.B_ID.TabIndex = 6
        Me.B_ID.TabStop = False
        Me.B_ID.UseVisualStyleBackColor = True
        '
        'K_POS
        '
        Me.K_POS.AutoSize = True
        Me.K_POS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_POS.Location = New System.Drawing.Point(386, 152)
        Me.K_POS.Name = "K_POS"
        Me.K_POS.Size = New System.Drawing.Size(99, 19)
        Me.K_POS.TabIndex = 22
        Me.K_POS.Text = "Show On POS"
        Me.K_POS.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(456, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 23)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Sort Order"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_SORT
        '
        Me.T_SORT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SORT.Location = New System.Drawing.Point(532, 34)
        Me.T_SORT.MaxLength = 2000
        Me.T_SORT.Name = "T_SORT"
        Me.T_SORT.Size = New System.Drawing.Size(100, 23)
        Me.T_SORT.TabIndex = 10
        '
        'P_PIC
        '
        Me.P_PIC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.P_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_PIC.ContextMenuStrip = Me.CTMS
        Me.P_PIC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.P_PIC.Location = New System.Drawing.Point(716, 60)
        Me.P_PIC.Name = "P_PIC"
        Me.P_PIC.Size = New System.Drawing.Size(110, 113)
        Me.P_PIC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.P_PIC.TabIndex = 52
        Me.P_PIC.TabStop = False
        '
        'CTMS
        '
        Me.CTMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMS_ATTACH, Me.CTMS_REMOVE, Me.CTMS_OPEN})
        Me.CTMS.Name = "ContextMenuStrip1"
        Me.CTMS.Size = New System.Drawing.Size(158, 70)
        '
        'CTMS_ATTACH
        '
        Me.CTMS_ATTACH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CTMS_ATTACH.Name = "CTMS_ATTACH"
        Me.CTMS_ATTACH.Size = New System.Drawing.Size(157, 22)
        Me.CTMS_ATTACH.Text = "Attach Picture"
        '
        'CTMS_REMOVE
        '
        Me.CTMS_REMOVE.Name = "CTMS_REMOVE"
        Me.CTMS_REMOVE.Size = New System.Drawing.Size(157, 22)
        Me.CTMS_REMOVE.Text = "Remove Picture"
        '
        'CTMS_OPEN
        '
        Me.CTMS_OPEN.Name = "CTMS_OPEN"
        Me.CTMS_OPEN.Size = New System.Drawing.Size(157, 22)
        Me.CTMS_OPEN.Text = "Open Picture"
        '
        'C_PREFIX
        '
        Me.C_PREFIX.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PREFIX.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PREFIX.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PREFIX.FormattingEnabled = True
        Me.C_PREFIX.Location = New System.Drawing.Point(180, 150)
        Me.C_PREFIX.Name = "C_PREFIX"
        Me.C_PREFIX.Size = New System.Drawing.Size(200, 23)
        Me.C_PREFIX.TabIndex = 21
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 150)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(162, 23)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Default Prefix (On Item)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'K_ADD_ON
        '
        Me.K_ADD_ON.AutoSize = True
        Me.K_ADD_ON.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_ADD_ON.Location = New System.Drawing.Point(491, 152)
        Me.K_ADD_ON.Name = "K_ADD_ON"
        Me.K_ADD_ON.Size = New System.Drawing.Size(128, 19)
        Me.K_ADD_ON.TabIndex = 23
        Me.K_ADD_ON.Text = "POS Add On Group"
        Me.K_ADD_ON.UseVisualStyleBackColor = True
        '
        'T_AD_NAME
        '
        Me.T_AD_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_AD_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AD_NAME.Location = New System.Drawing.Point(400, 399)
        Me.T_AD_NAME.MaxLength = 100
        Me.T_AD_NAME.Name = "T_AD_NAME"
        Me.T_AD_NAME.ReadOnly = True
        Me.T_AD_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_AD_NAME.TabIndex = 55
        Me.T_AD_NAME.TabStop = False
        '
        'L_AD
        '
        Me.L_AD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AD.Location = New System.Drawing.Point(12, 399)
        Me.L_AD.Name = "L_AD"
        Me.L_AD.Size = New System.Drawing.Size(179, 23)
        Me.L_AD.TabIndex = 52
        Me.L_AD.Text = "Accumulated Depreciation"
        Me.L_AD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_AD
        '
        Me.B_AD.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_AD.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_AD.FlatAppearance.BorderSize = 0
        Me.B_AD.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_AD.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_AD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_AD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_AD.Image = CType(resources.GetObject("B_AD.Image"), System.Drawing.Image)
        Me.B_AD.Location = New System.Drawing.Point(374, 399)
        Me.B_AD.Name = "B_AD"
        Me.B_AD.Size = New System.Drawing.Size(20, 23)
        Me.B_AD.TabIndex = 54
        Me.B_AD.TabStop = False
        Me.B_AD.UseVisualStyleBackColor = True
        '
        'T_AD
        '
        Me.T_AD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AD.Location = New System.Drawing.Point(197, 399)
        Me.T_AD.MaxLength = 100
        Me.T_AD.Name = "T_AD"
        Me.T_AD.Size = New System.Drawing.Size(171, 23)
        Me.T_AD.TabIndex = 53
        '
        'T_DE_NAME
        '
        Me.T_DE_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DE_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DE_NAME.Location = New System.Drawing.Point(400, 428)
        Me.T_DE_NAME.MaxLength = 100
        Me.T_DE_NAME.Name = "T_DE_NAME"
        Me.T_DE_NAME.ReadOnly = True
        Me.T_DE_NAME.Size = New System.Drawing.Size(414, 23)
        Me.T_DE_NAME.TabIndex = 59
        Me.T_DE_NAME.TabStop = False
        '
        'L_DE
        '
        Me.L_DE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DE.Location = New System.Drawing.Point(12, 428)
        Me.L_DE.Name = "L_DE"
        Me.L_DE.Size = New System.Drawing.Size(179, 23)
        Me.L_DE.TabIndex = 56
        Me.L_DE.Text = "Depreciation Expense"
        Me.L_DE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_DE
        '
        Me.B_DE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_DE.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_DE.FlatAppearance.BorderSize = 0
        Me.B_DE.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_DE.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_DE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_DE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_DE.Image = CType(resources.GetObject("B_DE.Image"), System.Drawing.Image)
        Me.B_DE.Location = New System.Drawing.Point(374, 428)
        Me.B_DE.Name = "B_DE"
        Me.B_DE.Size = New System.Drawing.Size(20, 23)
        Me.B_DE.TabIndex = 58
        Me.B_DE.TabStop = False
        Me.B_DE.UseVisualStyleBackColor = True
        '
        'T_DE
        '
        Me.T_DE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DE.Location = New System.Drawing.Point(197, 428)
        Me.T_DE.MaxLength = 100
        Me.T_DE.Name = "T_DE"
        Me.T_DE.Size = New System.Drawing.Size(171, 23)
        Me.T_DE.TabIndex = 57
        '
        'MT_ITE_GRO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 661)
        Me.Controls.Add(Me.K_ADD_ON)
        Me.Controls.Add(Me.C_PREFIX)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.P_PIC)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.T_SORT)
        Me.Controls.Add(Me.K_POS)
        Me.Controls.Add(Me.B_ID)
        Me.Controls.Add(Me.B_N)
        Me.Controls.Add(Me.B_L)
        Me.Controls.Add(Me.B_F)
        Me.Controls.Add(Me.B_P)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.L_BAL)
        Me.Controls.Add(Me.GB)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.K_INA)
        Me.Controls.Add(Me.L_Remark)
        Me.Controls.Add(Me.T_DESC)
        Me.Controls.Add(Me.L_Name)
        Me.Controls.Add(Me.T_NAME)
        Me.Controls.Add(Me.L_Id)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.MAIN)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "MT_ITE_GRO"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MT_ITE_GRO"
        Me.Text = "Item Group"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.GB.ResumeLayout(False)
        Me.GB.PerformLayout()
        CType(Me.P_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CTMS.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
