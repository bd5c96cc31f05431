Partial Class POS_CARD_TYPE
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_CARD_TYPE))
        Dim DataGridViewCellStyleTP11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_IMPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_EXPORT = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.L_ACC_PAY = New System.Windows.Forms.Label()
        Me.B_ACC_PAY = New System.Windows.Forms.Button()
        Me.T_ACC_PAY = New System.Windows.Forms.TextBox()
        Me.L_ACC_POINT = New System.Windows.Forms.Label()
        Me.B_ACC_POINT = New System.Windows.Forms.Button()
        Me.T_ACC_POINT = New System.Windows.Forms.TextBox()
        Me.T_ACC_POINT_NAME = New System.Windows.Forms.TextBox()
        Me.T_ACC_PAY_NAME = New System.Windows.Forms.TextBox()
        Me.B_N = New System.Windows.Forms.Button()
        Me.B_L = New System.Windows.Forms.Button()
        Me.B_F = New System.Windows.Forms.Button()
        Me.B_P = New System.Windows.Forms.Button()
        Me.B_ID = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.T_AMT = New System.Windows.Forms.TextBox()
        Me.K_REFUND = New System.Windows.Forms.CheckBox()
        Me.K_TRASFER = New System.Windows.Forms.CheckBox()
        Me.K_ADJ_AMT = New System.Windows.Forms.CheckBox()
        Me.K_REFILL = New System.Windows.Forms.CheckBox()
        Me.TC = New System.Windows.Forms.TabControl()
        Me.TP1 = New System.Windows.Forms.TabPage()
        Me.K_AMT_NEG = New System.Windows.Forms.CheckBox()
        Me.K_POINT_NEG = New System.Windows.Forms.CheckBox()
        Me.K_REFUND_POINT = New System.Windows.Forms.CheckBox()
        Me.K_TRASFER_POINT = New System.Windows.Forms.CheckBox()
        Me.K_ADJ_PIONT = New System.Windows.Forms.CheckBox()
        Me.K_REFILL_POINT = New System.Windows.Forms.CheckBox()
        Me.TP2 = New System.Windows.Forms.TabPage()
        Me.L_TransType = New System.Windows.Forms.Label()
        Me.C_DIS_TYPE = New System.Windows.Forms.ComboBox()
        Me.DGV_DIS = New CustomClass.CustomDataGridView()
        Me.TP3 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.C_PMT_TYPE = New System.Windows.Forms.ComboBox()
        Me.DGV_PMT = New CustomClass.CustomDataGridView()
        Me.TP4 = New System.Windows.Forms.TabPage()
        Me.DGV_PC = New CustomClass.CustomDataGridView()
        Me.TP5 = New System.Windows.Forms.TabPage()
        Me.DGV_IPP = New CustomClass.CustomDataGridView()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.T_POINT = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.T_DIS = New System.Windows.Forms.TextBox()
        Me.T_ACC_DIS_NAME = New System.Windows.Forms.TextBox()
        Me.L_ACC_DIS = New System.Windows.Forms.Label()
        Me.B_ACC_DIS = New System.Windows.Forms.Button()
        Me.T_ACC_DIS = New System.Windows.Forms.TextBox()
        Me.T_ACC_SVC_NAME = New System.Windows.Forms.TextBox()
        Me.L_ACC_SVC = New System.Windows.Forms.Label()
        Me.B_ACC_SVC = New System.Windows.Forms.Button()
        Me.T_ACC_SVC = New System.Windows.Forms.TextBox()
        Me.MAIN.SuspendLayout()
        Me.TC.SuspendLayout()
        Me.TP1.SuspendLayout()
        Me.TP2.SuspendLayout()
        CType(Me.DGV_DIS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP3.SuspendLayout()
        CType(Me.DGV_PMT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP4.SuspendLayout()
        CType(Me.DGV_PC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP5.SuspendLayout()
        CType(Me.DGV_IPP, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'M_ATTACH
        '
        Me.M_ATTACH.Enabled = False
        Me.M_ATTACH.Name = "M_ATTACH"
        Me.M_ATTACH.Size = New System.Drawing.Size(87, 20)
        Me.M_ATTACH.Text = "Attachments"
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
        Me.T_ID.Location = New System.Drawing.Point(250, 34)
        Me.T_ID.MaxLength = 100
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_ID.TabIndex = 0
        '
        'L_Id
        '
        Me.L_Id.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Id.Location = New System.Drawing.Point(12, 34)
        Me.L_Id.Name = "L_Id"
        Me.L_Id.Size = New System.Drawing.Size(182, 23)
        Me.L_Id.TabIndex = 1
        Me.L_Id.Text = "Membership Card Type ID"
        Me.L_Id.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_Name
        '
        Me.L_Name.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Name.Location = New System.Drawing.Point(12, 63)
        Me.L_Name.Name = "L_Name"
        Me.L_Name.Size = New System.Drawing.Size(182, 23)
        Me.L_Name.TabIndex = 13
        Me.L_Name.Text = "Membership Card Type Name"
        Me.L_Name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_NAME
        '
        Me.T_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME.Location = New System.Drawing.Point(250, 63)
        Me.T_NAME.MaxLength = 250
        Me.T_NAME.Name = "T_NAME"
        Me.T_NAME.Size = New System.Drawing.Size(574, 23)
        Me.T_NAME.TabIndex = 1
        '
        'L_Remark
        '
        Me.L_Remark.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Remark.Location = New System.Drawing.Point(12, 295)
        Me.L_Remark.Name = "L_Remark"
        Me.L_Remark.Size = New System.Drawing.Size(182, 23)
        Me.L_Remark.TabIndex = 16
        Me.L_Remark.Text = "Remark"
        Me.L_Remark.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DESC
        '
        Me.T_DESC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC.Location = New System.Drawing.Point(250, 295)
        Me.T_DESC.MaxLength = 2000
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.Size = New System.Drawing.Size(574, 23)
        Me.T_DESC.TabIndex = 9
        '
        'K_INA
        '
        Me.K_INA.AutoSize = True
        Me.K_INA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_INA.Location = New System.Drawing.Point(250, 324)
        Me.K_INA.Name = "K_INA"
        Me.K_INA.Size = New System.Drawing.Size(67, 19)
        Me.K_INA.TabIndex = 10
        Me.K_INA.Text = "Inactive"
        Me.K_INA.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(250, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(2, 23)
        Me.Label4.TabIndex = 0
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(656, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 23)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Recommend: 3 Characters"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Red
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(250, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(2, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_ACC_PAY
        '
        Me.L_ACC_PAY.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ACC_PAY.Location = New System.Drawing.Point(12, 92)
        Me.L_ACC_PAY.Name = "L_ACC_PAY"
        Me.L_ACC_PAY.Size = New System.Drawing.Size(182, 23)
        Me.L_ACC_PAY.TabIndex = 28
        Me.L_ACC_PAY.Text = "Card Payable Account"
        Me.L_ACC_PAY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_ACC_PAY
        '
        Me.B_ACC_PAY.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_ACC_PAY.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_ACC_PAY.FlatAppearance.BorderSize = 0
        Me.B_ACC_PAY.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_ACC_PAY.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_ACC_PAY.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_ACC_PAY.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_ACC_PAY.Image = CType(resources.GetObject("B_ACC_PAY.Image"), System.Drawing.Image)
        Me.B_ACC_PAY.Location = New System.Drawing.Point(456, 92)
        Me.B_ACC_PAY.Name = "B_ACC_PAY"
        Me.B_ACC_PAY.Size = New System.Drawing.Size(20, 23)
        Me.B_ACC_PAY.TabIndex = 30
        Me.B_ACC_PAY.TabStop = False
        Me.B_ACC_PAY.UseVisualStyleBackColor = True
        '
        'T_ACC_PAY
        '
        Me.T_ACC_PAY.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC_PAY.Location = New System.Drawing.Point(250, 92)
        Me.T_ACC_PAY.MaxLength = 100
        Me.T_ACC_PAY.Name = "T_ACC_PAY"
        Me.T_ACC_PAY.Size = New System.Drawing.Size(200, 23)
        Me.T_ACC_PAY.TabIndex = 2
        '
        'L_ACC_POINT
        '
        Me.L_ACC_POINT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ACC_POINT.Location = New System.Drawing.Point(12, 121)
        Me.L_ACC_POINT.Name = "L_ACC_POINT"
        Me.L_ACC_POINT.Size = New System.Drawing.Size(182, 23)
        Me.L_ACC_POINT.TabIndex = 32
        Me.L_ACC_POINT.Text = "Saving Point Account"
        Me.L_ACC_POINT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_ACC_POINT
        '
        Me.B_ACC_POINT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_ACC_POINT.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_ACC_POINT.FlatAppearance.BorderSize = 0
        Me.B_ACC_POINT.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_ACC_POINT.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_ACC_POINT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_ACC_POINT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_ACC_POINT.Image = CType(resources.GetObject("B_ACC_POINT.Image"), System.Drawing.Image)
        Me.B_ACC_POINT.Location = New System.Drawing.Point(456, 121)
        Me.B_ACC_POINT.Name = "B_ACC_POINT"
        Me.B_ACC_POINT.Size = New System.Drawing.Size(20, 23)
        Me.B_ACC_POINT.TabIndex = 34
        Me.B_ACC_POINT.TabStop = False
        Me.B_ACC_POINT.UseVisualStyleBackColor = True
        '
        'T_ACC_POINT
        '
        Me.T_ACC_POINT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC_POINT.Location = New System.Drawing.Point(250, 121)
        Me.T_ACC_POINT.MaxLength = 100
        Me.T_ACC_POINT.Name = "T_ACC_POINT"
        Me.T_ACC_POINT.Size = New System.Drawing.Size(200, 23)
        Me.T_ACC_POINT.TabIndex = 3
        '
        'T_ACC_POINT_NAME
        '
        Me.T_ACC_POINT_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ACC_POINT_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC_POINT_NAME.Location = New System.Drawing.Point(484, 121)
        Me.T_ACC_POINT_NAME.MaxLength = 100
        Me.T_ACC_POINT_NAME.Name = "T_ACC_POINT_NAME"
        Me.T_ACC_POINT_NAME.ReadOnly = True
        Me.T_ACC_POINT_NAME.Size = New System.Drawing.Size(340, 23)
        Me.T_ACC_POINT_NAME.TabIndex = 35
        Me.T_ACC_POINT_NAME.TabStop = False
        '
        'T_ACC_PAY_NAME
        '
        Me.T_ACC_PAY_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ACC_PAY_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC_PAY_NAME.Location = New System.Drawing.Point(484, 92)
        Me.T_ACC_PAY_NAME.MaxLength = 100
        Me.T_ACC_PAY_NAME.Name = "T_ACC_PAY_NAME"
        Me.T_ACC_PAY_NAME.ReadOnly = True
        Me.T_ACC_PAY_NAME.Size = New System.Drawing.Size(340, 23)
        Me.T_ACC_PAY_NAME.TabIndex = 31
        Me.T_ACC_PAY_NAME.TabStop = False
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
        Me.B_N.Location = New System.Drawing.Point(482, 34)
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
        Me.B_L.Location = New System.Drawing.Point(504, 34)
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
        Me.B_F.Location = New System.Drawing.Point(206, 34)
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
        Me.B_P.Location = New System.Drawing.Point(228, 34)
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
        Me.B_ID.Location = New System.Drawing.Point(456, 34)
        Me.B_ID.Name = "B_ID"
        Me.B_ID.Size = New System.Drawing.Size(20, 23)
        Me.B_ID.TabIndex = 6
        Me.B_ID.TabStop = False
        Me.B_ID.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 208)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(182, 23)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Beginning Amount"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_AMT
        '
        Me.T_AMT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_AMT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AMT.Location = New System.Drawing.Point(250, 208)
        Me.T_AMT.MaxLength = 2000
        Me.T_AMT.Name = "T_AMT"
        Me.T_AMT.Size = New System.Drawing.Size(574, 23)
        Me.T_AMT.TabIndex = 6
        '
        'K_REFUND
        '
        Me.K_REFUND.AutoSize = True
        Me.K_REFUND.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.K_REFUND.Location = New System.Drawing.Point(14, 40)
        Me.K_REFUND.Name = "K_REFUND"
        Me.K_REFUND.Size = New System.Drawing.Size(133, 19)
        Me.K_REFUND.TabIndex = 1
        Me.K_REFUND.Text = "Amount Refundable"
        Me.K_REFUND.UseVisualStyleBackColor = True
        '
        'K_TRASFER
        '
        Me.K_TRASFER.AutoSize = True
        Me.K_TRASFER.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.K_TRASFER.Location = New System.Drawing.Point(14, 65)
        Me.K_TRASFER.Name = "K_TRASFER"
        Me.K_TRASFER.Size = New System.Drawing.Size(137, 19)
        Me.K_TRASFER.TabIndex = 2
        Me.K_TRASFER.Text = "Amount Transferable"
        Me.K_TRASFER.UseVisualStyleBackColor = True
        '
        'K_ADJ_AMT
        '
        Me.K_ADJ_AMT.AutoSize = True
        Me.K_ADJ_AMT.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.K_ADJ_AMT.Location = New System.Drawing.Point(14, 90)
        Me.K_ADJ_AMT.Name = "K_ADJ_AMT"
        Me.K_ADJ_AMT.Size = New System.Drawing.Size(186, 19)
        Me.K_ADJ_AMT.TabIndex = 3
        Me.K_ADJ_AMT.Text = "Beginning Amount Adjustable"
        Me.K_ADJ_AMT.UseVisualStyleBackColor = True
        '
        'K_REFILL
        '
        Me.K_REFILL.AutoSize = True
        Me.K_REFILL.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.K_REFILL.Location = New System.Drawing.Point(14, 15)
        Me.K_REFILL.Name = "K_REFILL"
        Me.K_REFILL.Size = New System.Drawing.Size(121, 19)
        Me.K_REFILL.TabIndex = 0
        Me.K_REFILL.Text = "Amount Refillable"
        Me.K_REFILL.UseVisualStyleBackColor = True
        '
        'TC
        '
        Me.TC.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TC.Controls.Add(Me.TP1)
        Me.TC.Controls.Add(Me.TP2)
        Me.TC.Controls.Add(Me.TP3)
        Me.TC.Controls.Add(Me.TP4)
        Me.TC.Controls.Add(Me.TP5)
        Me.TC.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TC.Location = New System.Drawing.Point(15, 349)
        Me.TC.Name = "TC"
        Me.TC.SelectedIndex = 0
        Me.TC.Size = New System.Drawing.Size(819, 200)
        Me.TC.TabIndex = 11
        '
        'TP1
        '
        Me.TP1.BackColor = System.Drawing.SystemColors.Control
        Me.TP1.Controls.Add(Me.K_AMT_NEG)
        Me.TP1.Controls.Add(Me.K_POINT_NEG)
        Me.TP1.Controls.Add(Me.K_REFUND_POINT)
        Me.TP1.Controls.Add(Me.K_REFILL)
        Me.TP1.Controls.Add(Me.K_TRASFER_POINT)
        Me.TP1.Controls.Add(Me.K_ADJ_AMT)
        Me.TP1.Controls.Add(Me.K_ADJ_PIONT)
        Me.TP1.Controls.Add(Me.K_TRASFER)
        Me.TP1.Controls.Add(Me.K_REFILL_POINT)
        Me.TP1.Controls.Add(Me.K_REFUND)
        Me.TP1.Location = New System.Drawing.Point(4, 24)
        Me.TP1.Name = "TP1"
        Me.TP1.Size = New System.Drawing.Size(811, 172)
        Me.TP1.TabIndex = 3
        Me.TP1.Text = "Defualt Setting"
        '
        'K_AMT_NEG
        '
        Me.K_AMT_NEG.AutoSize = True
        Me.K_AMT_NEG.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.K_AMT_NEG.Location = New System.Drawing.Point(14, 115)
        Me.K_AMT_NEG.Name = "K_AMT_NEG"
        Me.K_AMT_NEG.Size = New System.Drawing.Size(153, 19)
        Me.K_AMT_NEG.TabIndex = 8
        Me.K_AMT_NEG.Text = "Allow Amount Negative"
        Me.K_AMT_NEG.UseVisualStyleBackColor = True
        '
        'K_POINT_NEG
        '
        Me.K_POINT_NEG.AutoSize = True
        Me.K_POINT_NEG.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.K_POINT_NEG.Location = New System.Drawing.Point(206, 115)
        Me.K_POINT_NEG.Name = "K_POINT_NEG"
        Me.K_POINT_NEG.Size = New System.Drawing.Size(137, 19)
        Me.K_POINT_NEG.TabIndex = 9
        Me.K_POINT_NEG.Text = "Allow Point Negative"
        Me.K_POINT_NEG.UseVisualStyleBackColor = True
        '
        'K_REFUND_POINT
        '
        Me.K_REFUND_POINT.AutoSize = True
        Me.K_REFUND_POINT.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.K_REFUND_POINT.Location = New System.Drawing.Point(206, 40)
        Me.K_REFUND_POINT.Name = "K_REFUND_POINT"
        Me.K_REFUND_POINT.Size = New System.Drawing.Size(117, 19)
        Me.K_REFUND_POINT.TabIndex = 5
        Me.K_REFUND_POINT.Text = "Point Refundable"
        Me.K_REFUND_POINT.UseVisualStyleBackColor = True
        '
        'K_TRASFER_POINT
        '
        Me.K_TRASFER_POINT.AutoSize = True
        Me.K_TRASFER_POINT.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.K_TRASFER_POINT.Location = New System.Drawing.Point(206, 65)
        Me.K_TRASFER_POINT.Name = "K_TRASFER_POINT"
        Me.K_TRASFER_POINT.Size = New System.Drawing.Size(121, 19)
        Me.K_TRASFER_POINT.TabIndex = 6
        Me.K_TRASFER_POINT.Text = "Point Transferable"
        Me.K_TRASFER_POINT.UseVisualStyleBackColor = True
        '
        'K_ADJ_PIONT
        '
        Me.K_ADJ_PIONT.AutoSize = True
        Me.K_ADJ_PIONT.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.K_ADJ_PIONT.Location = New System.Drawing.Point(206, 90)
        Me.K_ADJ_PIONT.Name = "K_ADJ_PIONT"
        Me.K_ADJ_PIONT.Size = New System.Drawing.Size(170, 19)
        Me.K_ADJ_PIONT.TabIndex = 7
        Me.K_ADJ_PIONT.Text = "Beginning Point Adjustable"
        Me.K_ADJ_PIONT.UseVisualStyleBackColor = True
        '
        'K_REFILL_POINT
        '
        Me.K_REFILL_POINT.AutoSize = True
        Me.K_REFILL_POINT.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.K_REFILL_POINT.Location = New System.Drawing.Point(206, 15)
        Me.K_REFILL_POINT.Name = "K_REFILL_POINT"
        Me.K_REFILL_POINT.Size = New System.Drawing.Size(105, 19)
        Me.K_REFILL_POINT.TabIndex = 4
        Me.K_REFILL_POINT.Text = "Point Refillable"
        Me.K_REFILL_POINT.UseVisualStyleBackColor = True
        '
        'TP2
        '
        Me.TP2.BackColor = System.Drawing.SystemColors.Control
        Me.TP2.Controls.Add(Me.L_TransType)
        Me.TP2.Controls.Add(Me.C_DIS_TYPE)
        Me.TP2.Controls.Add(Me.DGV_DIS)
        Me.TP2.Location = New System.Drawing.Point(4, 24)
        Me.TP2.Name = "TP2"
        Me.TP2.Padding = New System.Windows.Forms.Padding(3)
        Me.TP2.Size = New System.Drawing.Size(811, 172)
        Me.TP2.TabIndex = 0
        Me.TP2.Text = "Item Discount"
        '
        'L_TransType
        '
        Me.L_TransType.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TransType.Location = New System.Drawing.Point(6, 3)
        Me.L_TransType.Name = "L_TransType"
        Me.L_TransType.Size = New System.Drawing.Size(120, 23)
        Me.L_TransType.TabIndex = 60
        Me.L_TransType.Text = "Apply discount for"
        Me.L_TransType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_DIS_TYPE
        '
        Me.C_DIS_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_DIS_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_DIS_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_DIS_TYPE.FormattingEnabled = True
        Me.C_DIS_TYPE.Items.AddRange(New Object() {"All items", "Selected items", "All items exclude selected"})
        Me.C_DIS_TYPE.Location = New System.Drawing.Point(132, 3)
        Me.C_DIS_TYPE.Name = "C_DIS_TYPE"
        Me.C_DIS_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_DIS_TYPE.TabIndex = 61
        '
        'DGV_DIS
        '
        Me.DGV_DIS.AllowUserToDeleteRows = False
        Me.DGV_DIS.AllowUserToResizeRows = False
        Me.DGV_DIS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_DIS.BackgroundColor = System.Drawing.Color.White
        Me.DGV_DIS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV_DIS.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyleTP11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyleTP11.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.DGV_DIS.ColumnHeadersDefaultCellStyle = DataGridViewCellStyleTP11
        Me.DGV_DIS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV_DIS.GridColor = System.Drawing.SystemColors.Control
        Me.DGV_DIS.IsAllowUserToDeleteCells = True
        Me.DGV_DIS.IsDisplayRowNumber = True
        Me.DGV_DIS.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV_DIS.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV_DIS.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV_DIS.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV_DIS.Location = New System.Drawing.Point(9, 29)
        Me.DGV_DIS.Name = "DGV_DIS"
        Me.DGV_DIS.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV_DIS.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV_DIS.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_DIS.RowTemplate.Height = 23
        Me.DGV_DIS.ShowButtonImage = CType(resources.GetObject("DGV_DIS.ShowButtonImage"), System.Drawing.Image)
        Me.DGV_DIS.ShowButtonIndex = New Integer(-1) {}
        Me.DGV_DIS.ShowEditingIcon = False
        Me.DGV_DIS.Size = New System.Drawing.Size(796, 198)
        Me.DGV_DIS.TabIndex = 59
        '
        'TP3
        '
        Me.TP3.BackColor = System.Drawing.SystemColors.Control
        Me.TP3.Controls.Add(Me.Label5)
        Me.TP3.Controls.Add(Me.C_PMT_TYPE)
        Me.TP3.Controls.Add(Me.DGV_PMT)
        Me.TP3.Location = New System.Drawing.Point(4, 24)
        Me.TP3.Name = "TP3"
        Me.TP3.Padding = New System.Windows.Forms.Padding(3)
        Me.TP3.Size = New System.Drawing.Size(811, 172)
        Me.TP3.TabIndex = 1
        Me.TP3.Text = "Item Payable"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 23)
        Me.Label5.TabIndex = 62
        Me.Label5.Text = "Apply payment for"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_PMT_TYPE
        '
        Me.C_PMT_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PMT_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PMT_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PMT_TYPE.FormattingEnabled = True
        Me.C_PMT_TYPE.Items.AddRange(New Object() {"All items", "Selected items", "All items exclude selected"})
        Me.C_PMT_TYPE.Location = New System.Drawing.Point(132, 3)
        Me.C_PMT_TYPE.Name = "C_PMT_TYPE"
        Me.C_PMT_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_PMT_TYPE.TabIndex = 63
        '
        'DGV_PMT
        '
        Me.DGV_PMT.AllowUserToDeleteRows = False
        Me.DGV_PMT.AllowUserToResizeRows = False
        Me.DGV_PMT.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_PMT.BackgroundColor = System.Drawing.Color.White
        Me.DGV_PMT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV_PMT.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.DGV_PMT.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DGV_PMT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV_PMT.GridColor = System.Drawing.SystemColors.Control
        Me.DGV_PMT.IsAllowUserToDeleteCells = True
        Me.DGV_PMT.IsDisplayRowNumber = True
        Me.DGV_PMT.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV_PMT.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV_PMT.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV_PMT.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV_PMT.Location = New System.Drawing.Point(9, 29)
        Me.DGV_PMT.Name = "DGV_PMT"
        Me.DGV_PMT.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV_PMT.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_PMT.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_PMT.RowTemplate.Height = 23
        Me.DGV_PMT.ShowButtonImage = CType(resources.GetObject("DGV_PMT.ShowButtonImage"), System.Drawing.Image)
        Me.DGV_PMT.ShowButtonIndex = New Integer(-1) {}
        Me.DGV_PMT.ShowEditingIcon = False
        Me.DGV_PMT.Size = New System.Drawing.Size(796, 198)
        Me.DGV_PMT.TabIndex = 61
        '
        'TP4
        '
        Me.TP4.BackColor = System.Drawing.SystemColors.Control
        Me.TP4.Controls.Add(Me.DGV_PC)
        Me.TP4.Location = New System.Drawing.Point(4, 24)
        Me.TP4.Name = "TP4"
        Me.TP4.Padding = New System.Windows.Forms.Padding(3)
        Me.TP4.Size = New System.Drawing.Size(811, 172)
        Me.TP4.TabIndex = 2
        Me.TP4.Text = "Point Conversion"
        '
        'DGV_PC
        '
        Me.DGV_PC.AllowUserToDeleteRows = False
        Me.DGV_PC.AllowUserToResizeRows = False
        Me.DGV_PC.BackgroundColor = System.Drawing.Color.White
        Me.DGV_PC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV_PC.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.DGV_PC.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DGV_PC.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV_PC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_PC.GridColor = System.Drawing.SystemColors.Control
        Me.DGV_PC.IsAllowUserToDeleteCells = True
        Me.DGV_PC.IsDisplayRowNumber = True
        Me.DGV_PC.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV_PC.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV_PC.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV_PC.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV_PC.Location = New System.Drawing.Point(3, 3)
        Me.DGV_PC.Name = "DGV_PC"
        Me.DGV_PC.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        DataGridViewCellStyle7.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV_PC.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DGV_PC.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_PC.RowTemplate.Height = 23
        Me.DGV_PC.ShowButtonImage = CType(resources.GetObject("DGV_PC.ShowButtonImage"), System.Drawing.Image)
        Me.DGV_PC.ShowButtonIndex = New Integer(-1) {}
        Me.DGV_PC.ShowEditingIcon = False
        Me.DGV_PC.Size = New System.Drawing.Size(805, 166)
        Me.DGV_PC.TabIndex = 62
        '
        'TP5
        '
        Me.TP5.Controls.Add(Me.DGV_IPP)
        Me.TP5.Location = New System.Drawing.Point(4, 24)
        Me.TP5.Name = "TP5"
        Me.TP5.Size = New System.Drawing.Size(811, 172)
        Me.TP5.TabIndex = 4
        Me.TP5.Text = "Item Pricing By Point"
        Me.TP5.UseVisualStyleBackColor = True
        '
        'DGV_IPP
        '
        Me.DGV_IPP.AllowUserToDeleteRows = False
        Me.DGV_IPP.AllowUserToResizeRows = False
        Me.DGV_IPP.BackgroundColor = System.Drawing.Color.White
        Me.DGV_IPP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV_IPP.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.DGV_IPP.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV_IPP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV_IPP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_IPP.GridColor = System.Drawing.SystemColors.Control
        Me.DGV_IPP.IsAllowUserToDeleteCells = True
        Me.DGV_IPP.IsDisplayRowNumber = True
        Me.DGV_IPP.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV_IPP.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV_IPP.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV_IPP.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV_IPP.Location = New System.Drawing.Point(0, 0)
        Me.DGV_IPP.Name = "DGV_IPP"
        Me.DGV_IPP.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        DataGridViewCellStyle8.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV_IPP.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DGV_IPP.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_IPP.RowTemplate.Height = 23
        Me.DGV_IPP.ShowButtonImage = CType(resources.GetObject("DGV_IPP.ShowButtonImage"), System.Drawing.Image)
        Me.DGV_IPP.ShowButtonIndex = New Integer(-1) {}
        Me.DGV_IPP.ShowEditingIcon = False
        Me.DGV_IPP.Size = New System.Drawing.Size(811, 172)
        Me.DGV_IPP.TabIndex = 63
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 237)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(182, 23)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "Beginning Point"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_POINT
        '
        Me.T_POINT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_POINT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_POINT.Location = New System.Drawing.Point(250, 237)
        Me.T_POINT.MaxLength = 2000
        Me.T_POINT.Name = "T_POINT"
        Me.T_POINT.Size = New System.Drawing.Size(574, 23)
        Me.T_POINT.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 266)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(182, 23)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "Discount (%)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DIS
        '
        Me.T_DIS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DIS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DIS.Location = New System.Drawing.Point(250, 266)
        Me.T_DIS.MaxLength = 2000
        Me.T_DIS.Name = "T_DIS"
        Me.T_DIS.Size = New System.Drawing.Size(574, 23)
        Me.T_DIS.TabIndex = 8
        '
        'T_ACC_DIS_NAME
        '
        Me.T_ACC_DIS_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ACC_DIS_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC_DIS_NAME.Location = New System.Drawing.Point(484, 150)
        Me.T_ACC_DIS_NAME.MaxLength = 100
        Me.T_ACC_DIS_NAME.Name = "T_ACC_DIS_NAME"
        Me.T_ACC_DIS_NAME.ReadOnly = True
        Me.T_ACC_DIS_NAME.Size = New System.Drawing.Size(340, 23)
        Me.T_ACC_DIS_NAME.TabIndex = 43
        Me.T_ACC_DIS_NAME.TabStop = False
        '
        'L_ACC_DIS
        '
        Me.L_ACC_DIS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ACC_DIS.Location = New System.Drawing.Point(12, 150)
        Me.L_ACC_DIS.Name = "L_ACC_DIS"
        Me.L_ACC_DIS.Size = New System.Drawing.Size(182, 23)
        Me.L_ACC_DIS.TabIndex = 41
        Me.L_ACC_DIS.Text = "Card Discount Account"
        Me.L_ACC_DIS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_ACC_DIS
        '
        Me.B_ACC_DIS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_ACC_DIS.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_ACC_DIS.FlatAppearance.BorderSize = 0
        Me.B_ACC_DIS.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_ACC_DIS.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_ACC_DIS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_ACC_DIS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_ACC_DIS.Image = CType(resources.GetObject("B_ACC_DIS.Image"), System.Drawing.Image)
        Me.B_ACC_DIS.Location = New System.Drawing.Point(456, 150)
        Me.B_ACC_DIS.Name = "B_ACC_DIS"
        Me.B_ACC_DIS.Size = New System.Drawing.Size(20, 23)
        Me.B_ACC_DIS.TabIndex = 42
        Me.B_ACC_DIS.TabStop = False
        Me.B_ACC_DIS.UseVisualStyleBackColor = True
        '
        'T_ACC_DIS
        '
        Me.T_ACC_DIS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC_DIS.Location = New System.Drawing.Point(250, 150)
        Me.T_ACC_DIS.MaxLength = 100
        Me.T_ACC_DIS.Name = "T_ACC_DIS"
        Me.T_ACC_DIS.Size = New System.Drawing.Size(200, 23)
        Me.T_ACC_DIS.TabIndex = 4
        '
        'T_ACC_SVC_NAME
        '
        Me.T_ACC_SVC_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ACC_SVC_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC_SVC_NAME.Location = New System.Drawing.Point(484, 179)
        Me.T_ACC_SVC_NAME.MaxLength = 100
        Me.T_ACC_SVC_NAME.Name = "T_ACC_SVC_NAME"
        Me.T_ACC_SVC_NAME.ReadOnly = True
        Me.T_ACC_SVC_NAME.Size = New System.Drawing.Size(340, 23)
        Me.T_ACC_SVC_NAME.TabIndex = 47
        Me.T_ACC_SVC_NAME.TabStop = False
        '
        'L_ACC_SVC
        '
        Me.L_ACC_SVC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ACC_SVC.Location = New System.Drawing.Point(12, 179)
        Me.L_ACC_SVC.Name = "L_ACC_SVC"
        Me.L_ACC_SVC.Size = New System.Drawing.Size(182, 23)
        Me.L_ACC_SVC.TabIndex = 45
        Me.L_ACC_SVC.Text = "Card Service Charge Account"
        Me.L_ACC_SVC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_ACC_SVC
        '
        Me.B_ACC_SVC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_ACC_SVC.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_ACC_SVC.FlatAppearance.BorderSize = 0
        Me.B_ACC_SVC.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_ACC_SVC.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_ACC_SVC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_ACC_SVC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_ACC_SVC.Image = CType(resources.GetObject("B_ACC_SVC.Image"), System.Drawing.Image)
        Me.B_ACC_SVC.Location = New System.Drawing.Point(456, 179)
        Me.B_ACC_SVC.Name = "B_ACC_SVC"
        Me.B_ACC_SVC.Size = New System.Drawing.Size(20, 23)
        Me.B_ACC_SVC.TabIndex = 46
        Me.B_ACC_SVC.TabStop = False
        Me.B_ACC_SVC.UseVisualStyleBackColor = True
        '
        'T_ACC_SVC
        '
        Me.T_ACC_SVC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC_SVC.Location = New System.Drawing.Point(250, 179)
        Me.T_ACC_SVC.MaxLength = 100
        Me.T_ACC_SVC.Name = "T_ACC_SVC"
        Me.T_ACC_SVC.Size = New System.Drawing.Size(200, 23)
        Me.T_ACC_SVC.TabIndex = 5
        '
        'POS_CARD_TYPE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 561)
        Me.Controls.Add(Me.T_ACC_SVC_NAME)
        Me.Controls.Add(Me.L_ACC_SVC)
        Me.Controls.Add(Me.B_ACC_SVC)
        Me.Controls.Add(Me.T_ACC_SVC)
        Me.Controls.Add(Me.T_ACC_DIS_NAME)
        Me.Controls.Add(Me.L_ACC_DIS)
        Me.Controls.Add(Me.B_ACC_DIS)
        Me.Controls.Add(Me.T_ACC_DIS)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.T_DIS)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.T_POINT)
        Me.Controls.Add(Me.TC)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.T_AMT)
        Me.Controls.Add(Me.T_ACC_POINT_NAME)
        Me.Controls.Add(Me.B_ID)
        Me.Controls.Add(Me.T_ACC_PAY_NAME)
        Me.Controls.Add(Me.B_N)
        Me.Controls.Add(Me.B_L)
        Me.Controls.Add(Me.B_F)
        Me.Controls.Add(Me.B_P)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.L_ACC_POINT)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.B_ACC_POINT)
        Me.Controls.Add(Me.K_INA)
        Me.Controls.Add(Me.T_ACC_POINT)
        Me.Controls.Add(Me.L_Remark)
        Me.Controls.Add(Me.L_ACC_PAY)
        Me.Controls.Add(Me.T_DESC)
        Me.Controls.Add(Me.B_ACC_PAY)
        Me.Controls.Add(Me.L_Name)
        Me.Controls.Add(Me.T_ACC_PAY)
        Me.Controls.Add(Me.T_NAME)
        Me.Controls.Add(Me.L_Id)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.MAIN)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "POS_CARD_TYPE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "POS_CARD_TYPE"
        Me.Text = "Membership Card Type"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.TC.ResumeLayout(False)
        Me.TP1.ResumeLayout(False)
        Me.TP1.PerformLayout()
        Me.TP2.ResumeLayout(False)
        CType(Me.DGV_DIS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP3.ResumeLayout(False)
        CType(Me.DGV_PMT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP4.ResumeLayout(False)
        CType(Me.DGV_PC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP5.ResumeLayout(False)
        CType(Me.DGV_IPP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
