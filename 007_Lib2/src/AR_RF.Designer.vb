Partial Class AR_RF
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AR_RF))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.T_ACC_NAME = New System.Windows.Forms.TextBox()
        Me.B_ACC = New System.Windows.Forms.Button()
        Me.T_CLA_NAME = New System.Windows.Forms.TextBox()
        Me.B_CLA = New System.Windows.Forms.Button()
        Me.L_CLA = New System.Windows.Forms.Label()
        Me.T_CLA = New System.Windows.Forms.TextBox()
        Me.L_ACC = New System.Windows.Forms.Label()
        Me.T_ACC = New System.Windows.Forms.TextBox()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_AUTO = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CREDIT_GLACC = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_PRINT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ACTION = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ACTION_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ACTION_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_VIEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_PMT_REF = New System.Windows.Forms.TextBox()
        Me.L_METH = New System.Windows.Forms.Label()
        Me.L_REF = New System.Windows.Forms.Label()
        Me.T_REF = New System.Windows.Forms.TextBox()
        Me.L_DESC = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.L_AMT = New System.Windows.Forms.Label()
        Me.L_DATE = New System.Windows.Forms.Label()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.T_CUS_NAME = New System.Windows.Forms.TextBox()
        Me.B_CUS = New System.Windows.Forms.Button()
        Me.L_CUS = New System.Windows.Forms.Label()
        Me.T_CUS = New System.Windows.Forms.TextBox()
        Me.L_TYPE = New System.Windows.Forms.Label()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.B_F = New System.Windows.Forms.Button()
        Me.B_P = New System.Windows.Forms.Button()
        Me.B_N = New System.Windows.Forms.Button()
        Me.B_L = New System.Windows.Forms.Button()
        Me.L_STATUS = New System.Windows.Forms.Label()
        Me.B_ID = New System.Windows.Forms.Button()
        Me.L_TOTAL_FUN = New System.Windows.Forms.Label()
        Me.L_PMT_REF = New System.Windows.Forms.Label()
        Me.B_METH = New System.Windows.Forms.Button()
        Me.T_METH = New System.Windows.Forms.TextBox()
        Me.B_RATE = New System.Windows.Forms.Button()
        Me.L_RATE = New System.Windows.Forms.Label()
        Me.L_APP = New System.Windows.Forms.Label()
        Me.L_TOTAL = New System.Windows.Forms.Label()
        Me.T_TOTAL = New CustomClass.CustomTextBox()
        Me.T_APP = New CustomClass.CustomTextBox()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.T_TOTAL_FUN = New CustomClass.CustomTextBox()
        Me.T_AMT = New CustomClass.CustomTextBox()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'T_ACC_NAME
        '
        Me.T_ACC_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ACC_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC_NAME.Location = New System.Drawing.Point(370, 121)
        Me.T_ACC_NAME.MaxLength = 1000
        Me.T_ACC_NAME.Name = "T_ACC_NAME"
        Me.T_ACC_NAME.ReadOnly = True
        Me.T_ACC_NAME.Size = New System.Drawing.Size(250, 23)
        Me.T_ACC_NAME.TabIndex = 26
        Me.T_ACC_NAME.TabStop = False
        '
        'B_ACC
        '
        Me.B_ACC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_ACC.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_ACC.FlatAppearance.BorderSize = 0
        Me.B_ACC.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_ACC.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_ACC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_ACC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_ACC.Image = CType(resources.GetObject("B_ACC.Image"), System.Drawing.Image)
        Me.B_ACC.Location = New System.Drawing.Point(344, 121)
        Me.B_ACC.Name = "B_ACC"
        Me.B_ACC.Size = New System.Drawing.Size(20, 23)
        Me.B_ACC.TabIndex = 25
        Me.B_ACC.TabStop = False
        Me.B_ACC.UseVisualStyleBackColor = True
        '
        'T_CLA_NAME
        '
        Me.T_CLA_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_CLA_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA_NAME.Location = New System.Drawing.Point(370, 150)
        Me.T_CLA_NAME.MaxLength = 1000
        Me.T_CLA_NAME.Name = "T_CLA_NAME"
        Me.T_CLA_NAME.ReadOnly = True
        Me.T_CLA_NAME.Size = New System.Drawing.Size(250, 23)
        Me.T_CLA_NAME.TabIndex = 39
        Me.T_CLA_NAME.TabStop = False
        '
        'B_CLA
        '
        Me.B_CLA.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CLA.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_CLA.FlatAppearance.BorderSize = 0
        Me.B_CLA.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_CLA.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_CLA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CLA.Image = CType(resources.GetObject("B_CLA.Image"), System.Drawing.Image)
        Me.B_CLA.Location = New System.Drawing.Point(344, 150)
        Me.B_CLA.Name = "B_CLA"
        Me.B_CLA.Size = New System.Drawing.Size(20, 23)
        Me.B_CLA.TabIndex = 38
        Me.B_CLA.TabStop = False
        Me.B_CLA.UseVisualStyleBackColor = True
        '
        'L_CLA
        '
        Me.L_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CLA.Location = New System.Drawing.Point(12, 150)
        Me.L_CLA.Name = "L_CLA"
        Me.L_CLA.Size = New System.Drawing.Size(120, 23)
        Me.L_CLA.TabIndex = 36
        Me.L_CLA.Text = "Class ID"
        Me.L_CLA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CLA
        '
        Me.T_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA.Location = New System.Drawing.Point(138, 150)
        Me.T_CLA.MaxLength = 100
        Me.T_CLA.Name = "T_CLA"
        Me.T_CLA.Size = New System.Drawing.Size(200, 23)
        Me.T_CLA.TabIndex = 37
        '
        'L_ACC
        '
        Me.L_ACC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ACC.Location = New System.Drawing.Point(12, 121)
        Me.L_ACC.Name = "L_ACC"
        Me.L_ACC.Size = New System.Drawing.Size(120, 23)
        Me.L_ACC.TabIndex = 23
        Me.L_ACC.Text = "Cash / Bank Acc. ID"
        Me.L_ACC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ACC
        '
        Me.T_ACC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC.Location = New System.Drawing.Point(138, 121)
        Me.T_ACC.MaxLength = 100
        Me.T_ACC.Name = "T_ACC"
        Me.T_ACC.Size = New System.Drawing.Size(200, 23)
        Me.T_ACC.TabIndex = 24
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_AUTO, Me.M_CREDIT_GLACC, Me.M_PRINT, Me.M_ACTION, Me.M_VIEW, Me.M_ATTACH, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(964, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_NEW
        '
        Me.M_NEW.Name = "M_NEW"
        Me.M_NEW.Size = New System.Drawing.Size(43, 20)
        Me.M_NEW.Text = "New"
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        '
        'M_DELETE
        '
        Me.M_DELETE.Name = "M_DELETE"
        Me.M_DELETE.Size = New System.Drawing.Size(53, 20)
        Me.M_DELETE.Text = "Delete"
        '
        'M_AUTO
        '
        Me.M_AUTO.Name = "M_AUTO"
        Me.M_AUTO.Size = New System.Drawing.Size(108, 20)
        Me.M_AUTO.Text = "Auto Pay Refund"
        '
        'M_CREDIT_GLACC
        '
        Me.M_CREDIT_GLACC.Name = "M_CREDIT_GLACC"
        Me.M_CREDIT_GLACC.Size = New System.Drawing.Size(107, 20)
        Me.M_CREDIT_GLACC.Text = "Apply to GL Acc."
        '
        'M_PRINT
        '
        Me.M_PRINT.Name = "M_PRINT"
        Me.M_PRINT.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.M_PRINT.Size = New System.Drawing.Size(44, 20)
        Me.M_PRINT.Text = "Print"
        '
        'M_ACTION
        '
        Me.M_ACTION.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_ACTION_1, Me.M_ACTION_2})
        Me.M_ACTION.Name = "M_ACTION"
        Me.M_ACTION.ShortcutKeys = System.Windows.Forms.Keys.None
        Me.M_ACTION.Size = New System.Drawing.Size(42, 20)
        Me.M_ACTION.Text = "Post"
        '
        'M_ACTION_1
        '
        Me.M_ACTION_1.Name = "M_ACTION_1"
        Me.M_ACTION_1.Size = New System.Drawing.Size(211, 22)
        Me.M_ACTION_1.Tag = "POST"
        Me.M_ACTION_1.Text = "Post"
        '
        'M_ACTION_2
        '
        Me.M_ACTION_2.Name = "M_ACTION_2"
        Me.M_ACTION_2.Size = New System.Drawing.Size(211, 22)
        Me.M_ACTION_2.Text = "Delete Posted Transaction"
        '
        'M_VIEW
        '
        Me.M_VIEW.Name = "M_VIEW"
        Me.M_VIEW.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.J), System.Windows.Forms.Keys)
        Me.M_VIEW.Size = New System.Drawing.Size(87, 20)
        Me.M_VIEW.Text = "View Journal"
        '
        'M_ATTACH
        '
        Me.M_ATTACH.Name = "M_ATTACH"
        Me.M_ATTACH.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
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
        'T_PMT_REF
        '
        Me.T_PMT_REF.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_PMT_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PMT_REF.Location = New System.Drawing.Point(752, 121)
        Me.T_PMT_REF.MaxLength = 100
        Me.T_PMT_REF.Multiline = True
        Me.T_PMT_REF.Name = "T_PMT_REF"
        Me.T_PMT_REF.Size = New System.Drawing.Size(200, 52)
        Me.T_PMT_REF.TabIndex = 35
        '
        'L_METH
        '
        Me.L_METH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_METH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_METH.Location = New System.Drawing.Point(626, 92)
        Me.L_METH.Name = "L_METH"
        Me.L_METH.Size = New System.Drawing.Size(120, 23)
        Me.L_METH.TabIndex = 27
        Me.L_METH.Text = "Payment Method"
        Me.L_METH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_REF
        '
        Me.L_REF.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_REF.Location = New System.Drawing.Point(626, 63)
        Me.L_REF.Name = "L_REF"
        Me.L_REF.Size = New System.Drawing.Size(120, 23)
        Me.L_REF.TabIndex = 13
        Me.L_REF.Text = "Reference"
        Me.L_REF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_REF
        '
        Me.T_REF.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REF.Location = New System.Drawing.Point(752, 63)
        Me.T_REF.MaxLength = 100
        Me.T_REF.Name = "T_REF"
        Me.T_REF.Size = New System.Drawing.Size(200, 23)
        Me.T_REF.TabIndex = 14
        '
        'L_DESC
        '
        Me.L_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DESC.Location = New System.Drawing.Point(12, 179)
        Me.L_DESC.Name = "L_DESC"
        Me.L_DESC.Size = New System.Drawing.Size(120, 23)
        Me.L_DESC.TabIndex = 44
        Me.L_DESC.Text = "Remark"
        Me.L_DESC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DESC
        '
        Me.T_DESC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC.Location = New System.Drawing.Point(138, 179)
        Me.T_DESC.MaxLength = 100
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.Size = New System.Drawing.Size(814, 23)
        Me.T_DESC.TabIndex = 45
        '
        'L_AMT
        '
        Me.L_AMT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_AMT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AMT.Location = New System.Drawing.Point(399, 576)
        Me.L_AMT.Name = "L_AMT"
        Me.L_AMT.Size = New System.Drawing.Size(116, 23)
        Me.L_AMT.TabIndex = 40
        Me.L_AMT.Text = "Refund Amount"
        Me.L_AMT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_DATE
        '
        Me.L_DATE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DATE.Location = New System.Drawing.Point(626, 34)
        Me.L_DATE.Name = "L_DATE"
        Me.L_DATE.Size = New System.Drawing.Size(120, 23)
        Me.L_DATE.TabIndex = 9
        Me.L_DATE.Text = "Date"
        Me.L_DATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'D_DATE
        '
        Me.D_DATE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.D_DATE.CustomFormat = "dd-MMM-yyyy"
        Me.D_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_DATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DATE.Location = New System.Drawing.Point(752, 34)
        Me.D_DATE.Name = "D_DATE"
        Me.D_DATE.Size = New System.Drawing.Size(200, 23)
        Me.D_DATE.TabIndex = 10
        '
        'T_CUS_NAME
        '
        Me.T_CUS_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_CUS_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS_NAME.Location = New System.Drawing.Point(370, 92)
        Me.T_CUS_NAME.MaxLength = 1000
        Me.T_CUS_NAME.Name = "T_CUS_NAME"
        Me.T_CUS_NAME.ReadOnly = True
        Me.T_CUS_NAME.Size = New System.Drawing.Size(250, 23)
        Me.T_CUS_NAME.TabIndex = 18
        Me.T_CUS_NAME.TabStop = False
        '
        'B_CUS
        '
        Me.B_CUS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CUS.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_CUS.FlatAppearance.BorderSize = 0
        Me.B_CUS.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_CUS.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_CUS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_CUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CUS.Image = CType(resources.GetObject("B_CUS.Image"), System.Drawing.Image)
        Me.B_CUS.Location = New System.Drawing.Point(344, 92)
        Me.B_CUS.Name = "B_CUS"
        Me.B_CUS.Size = New System.Drawing.Size(20, 23)
        Me.B_CUS.TabIndex = 17
        Me.B_CUS.TabStop = False
        Me.B_CUS.UseVisualStyleBackColor = True
        '
        'L_CUS
        '
        Me.L_CUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUS.Location = New System.Drawing.Point(12, 92)
        Me.L_CUS.Name = "L_CUS"
        Me.L_CUS.Size = New System.Drawing.Size(120, 23)
        Me.L_CUS.TabIndex = 15
        Me.L_CUS.Text = "Customer ID"
        Me.L_CUS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CUS
        '
        Me.T_CUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS.Location = New System.Drawing.Point(138, 92)
        Me.T_CUS.MaxLength = 100
        Me.T_CUS.Name = "T_CUS"
        Me.T_CUS.Size = New System.Drawing.Size(200, 23)
        Me.T_CUS.TabIndex = 16
        '
        'L_TYPE
        '
        Me.L_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TYPE.Location = New System.Drawing.Point(12, 63)
        Me.L_TYPE.Name = "L_TYPE"
        Me.L_TYPE.Size = New System.Drawing.Size(120, 23)
        Me.L_TYPE.TabIndex = 11
        Me.L_TYPE.Text = "Type"
        Me.L_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_TYPE
        '
        Me.C_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.FormattingEnabled = True
        Me.C_TYPE.Location = New System.Drawing.Point(138, 63)
        Me.C_TYPE.MaximumSize = New System.Drawing.Size(250, 0)
        Me.C_TYPE.MinimumSize = New System.Drawing.Size(135, 0)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_TYPE.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 23)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Entry No"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(138, 34)
        Me.T_ID.MaxLength = 100
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_ID.TabIndex = 4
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
        Me.B_F.Location = New System.Drawing.Point(94, 34)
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
        Me.B_P.Location = New System.Drawing.Point(116, 34)
        Me.B_P.Name = "B_P"
        Me.B_P.Size = New System.Drawing.Size(16, 23)
        Me.B_P.TabIndex = 3
        Me.B_P.TabStop = False
        Me.B_P.UseVisualStyleBackColor = True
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
        Me.B_N.Location = New System.Drawing.Point(370, 34)
        Me.B_N.Name = "B_N"
        Me.B_N.Size = New System.Drawing.Size(16, 23)
        Me.B_N.TabIndex = 6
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
        Me.B_L.Location = New System.Drawing.Point(392, 34)
        Me.B_L.Name = "B_L"
        Me.B_L.Size = New System.Drawing.Size(16, 23)
        Me.B_L.TabIndex = 7
        Me.B_L.TabStop = False
        Me.B_L.UseVisualStyleBackColor = True
        '
        'L_STATUS
        '
        Me.L_STATUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_STATUS.ForeColor = System.Drawing.Color.Red
        Me.L_STATUS.Location = New System.Drawing.Point(414, 34)
        Me.L_STATUS.Name = "L_STATUS"
        Me.L_STATUS.Size = New System.Drawing.Size(100, 23)
        Me.L_STATUS.TabIndex = 8
        Me.L_STATUS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.B_ID.Location = New System.Drawing.Point(344, 34)
        Me.B_ID.Name = "B_ID"
        Me.B_ID.Size = New System.Drawing.Size(20, 23)
        Me.B_ID.TabIndex = 5
        Me.B_ID.TabStop = False
        Me.B_ID.UseVisualStyleBackColor = True
        '
        'L_TOTAL_FUN
        '
        Me.L_TOTAL_FUN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_TOTAL_FUN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TOTAL_FUN.Location = New System.Drawing.Point(677, 547)
        Me.L_TOTAL_FUN.Name = "L_TOTAL_FUN"
        Me.L_TOTAL_FUN.Size = New System.Drawing.Size(119, 23)
        Me.L_TOTAL_FUN.TabIndex = 42
        Me.L_TOTAL_FUN.Text = "Fun. Total Amount"
        Me.L_TOTAL_FUN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_PMT_REF
        '
        Me.L_PMT_REF.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_PMT_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PMT_REF.Location = New System.Drawing.Point(626, 120)
        Me.L_PMT_REF.Name = "L_PMT_REF"
        Me.L_PMT_REF.Size = New System.Drawing.Size(120, 23)
        Me.L_PMT_REF.TabIndex = 34
        Me.L_PMT_REF.Text = "Payment Reference"
        Me.L_PMT_REF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_METH
        '
        Me.B_METH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_METH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_METH.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_METH.FlatAppearance.BorderSize = 0
        Me.B_METH.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_METH.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_METH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_METH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_METH.Image = CType(resources.GetObject("B_METH.Image"), System.Drawing.Image)
        Me.B_METH.Location = New System.Drawing.Point(932, 92)
        Me.B_METH.Name = "B_METH"
        Me.B_METH.Size = New System.Drawing.Size(20, 23)
        Me.B_METH.TabIndex = 29
        Me.B_METH.TabStop = False
        Me.B_METH.UseVisualStyleBackColor = True
        '
        'T_METH
        '
        Me.T_METH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_METH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_METH.Location = New System.Drawing.Point(752, 92)
        Me.T_METH.MaxLength = 250
        Me.T_METH.Name = "T_METH"
        Me.T_METH.Size = New System.Drawing.Size(174, 23)
        Me.T_METH.TabIndex = 28
        '
        'B_RATE
        '
        Me.B_RATE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.B_RATE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_RATE.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_RATE.FlatAppearance.BorderSize = 0
        Me.B_RATE.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.B_RATE.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_RATE.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_RATE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_RATE.Image = CType(resources.GetObject("B_RATE.Image"), System.Drawing.Image)
        Me.B_RATE.Location = New System.Drawing.Point(248, 547)
        Me.B_RATE.Name = "B_RATE"
        Me.B_RATE.Size = New System.Drawing.Size(12, 23)
        Me.B_RATE.TabIndex = 102
        Me.B_RATE.TabStop = False
        Me.B_RATE.UseVisualStyleBackColor = True
        '
        'L_RATE
        '
        Me.L_RATE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.L_RATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_RATE.Location = New System.Drawing.Point(12, 547)
        Me.L_RATE.Name = "L_RATE"
        Me.L_RATE.Size = New System.Drawing.Size(230, 23)
        Me.L_RATE.TabIndex = 101
        Me.L_RATE.Text = "Exchange Rate : 1 USD ="
        Me.L_RATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_APP
        '
        Me.L_APP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_APP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_APP.Location = New System.Drawing.Point(396, 547)
        Me.L_APP.Name = "L_APP"
        Me.L_APP.Size = New System.Drawing.Size(119, 23)
        Me.L_APP.TabIndex = 104
        Me.L_APP.Text = "Applied Amount"
        Me.L_APP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_TOTAL
        '
        Me.L_TOTAL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_TOTAL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TOTAL.Location = New System.Drawing.Point(677, 576)
        Me.L_TOTAL.Name = "L_TOTAL"
        Me.L_TOTAL.Size = New System.Drawing.Size(119, 23)
        Me.L_TOTAL.TabIndex = 106
        Me.L_TOTAL.Text = "Total Amount"
        Me.L_TOTAL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TOTAL
        '
        Me.T_TOTAL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_TOTAL.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_TOTAL.CustomTextBoxInputNumber = True
        Me.T_TOTAL.CustomTextBoxInputNumberInteger = False
        Me.T_TOTAL.CustomTextBoxReadOnly = True
        Me.T_TOTAL.Location = New System.Drawing.Point(802, 576)
        Me.T_TOTAL.Name = "T_TOTAL"
        Me.T_TOTAL.Size = New System.Drawing.Size(150, 23)
        Me.T_TOTAL.TabIndex = 107
        '
        'T_APP
        '
        Me.T_APP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_APP.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_APP.CustomTextBoxInputNumber = True
        Me.T_APP.CustomTextBoxInputNumberInteger = False
        Me.T_APP.CustomTextBoxReadOnly = True
        Me.T_APP.Location = New System.Drawing.Point(521, 547)
        Me.T_APP.Name = "T_APP"
        Me.T_APP.Size = New System.Drawing.Size(150, 23)
        Me.T_APP.TabIndex = 105
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGV.GridColor = System.Drawing.SystemColors.Control
        Me.DGV.IsDisplayRowNumber = True
        Me.DGV.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV.Location = New System.Drawing.Point(12, 208)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV.RowHeadersWidth = 50
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 23
        Me.DGV.ShowButtonImage = CType(resources.GetObject("DGV.ShowButtonImage"), System.Drawing.Image)
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(940, 333)
        Me.DGV.TabIndex = 103
        '
        'T_TOTAL_FUN
        '
        Me.T_TOTAL_FUN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_TOTAL_FUN.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_TOTAL_FUN.CustomTextBoxInputNumber = True
        Me.T_TOTAL_FUN.CustomTextBoxInputNumberInteger = False
        Me.T_TOTAL_FUN.CustomTextBoxReadOnly = True
        Me.T_TOTAL_FUN.Location = New System.Drawing.Point(802, 547)
        Me.T_TOTAL_FUN.Name = "T_TOTAL_FUN"
        Me.T_TOTAL_FUN.Size = New System.Drawing.Size(150, 23)
        Me.T_TOTAL_FUN.TabIndex = 43
        '
        'T_AMT
        '
        Me.T_AMT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_AMT.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_AMT.CustomTextBoxInputNumber = True
        Me.T_AMT.CustomTextBoxInputNumberInteger = False
        Me.T_AMT.CustomTextBoxReadOnly = True
        Me.T_AMT.Location = New System.Drawing.Point(521, 576)
        Me.T_AMT.Name = "T_AMT"
        Me.T_AMT.Size = New System.Drawing.Size(150, 23)
        Me.T_AMT.TabIndex = 41
        '
        'AR_RF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 611)
        Me.Controls.Add(Me.T_TOTAL)
        Me.Controls.Add(Me.L_TOTAL)
        Me.Controls.Add(Me.T_APP)
        Me.Controls.Add(Me.L_APP)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.B_RATE)
        Me.Controls.Add(Me.L_RATE)
        Me.Controls.Add(Me.B_METH)
        Me.Controls.Add(Me.T_METH)
        Me.Controls.Add(Me.L_PMT_REF)
        Me.Controls.Add(Me.T_TOTAL_FUN)
        Me.Controls.Add(Me.L_TOTAL_FUN)
        Me.Controls.Add(Me.T_AMT)
        Me.Controls.Add(Me.B_ID)
        Me.Controls.Add(Me.L_STATUS)
        Me.Controls.Add(Me.B_N)
        Me.Controls.Add(Me.B_L)
        Me.Controls.Add(Me.B_F)
        Me.Controls.Add(Me.B_P)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.L_TYPE)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.T_CUS_NAME)
        Me.Controls.Add(Me.B_CUS)
        Me.Controls.Add(Me.L_CUS)
        Me.Controls.Add(Me.T_CUS)
        Me.Controls.Add(Me.L_DATE)
        Me.Controls.Add(Me.D_DATE)
        Me.Controls.Add(Me.L_DESC)
        Me.Controls.Add(Me.T_DESC)
        Me.Controls.Add(Me.L_AMT)
        Me.Controls.Add(Me.L_REF)
        Me.Controls.Add(Me.T_REF)
        Me.Controls.Add(Me.L_METH)
        Me.Controls.Add(Me.T_PMT_REF)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.T_ACC_NAME)
        Me.Controls.Add(Me.B_ACC)
        Me.Controls.Add(Me.T_CLA_NAME)
        Me.Controls.Add(Me.B_CLA)
        Me.Controls.Add(Me.L_CLA)
        Me.Controls.Add(Me.T_CLA)
        Me.Controls.Add(Me.L_ACC)
        Me.Controls.Add(Me.T_ACC)
        Me.MinimumSize = New System.Drawing.Size(865, 500)
        Me.Name = "AR_RF"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "AR_RF"
        Me.Text = "Pay Refund"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
