Partial Class AP_PY
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AP_PY))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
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
        Me.M_T = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_T1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_Id = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.L_ACC = New System.Windows.Forms.Label()
        Me.T_ACC = New System.Windows.Forms.TextBox()
        Me.L_TransType = New System.Windows.Forms.Label()
        Me.L_ClaId = New System.Windows.Forms.Label()
        Me.T_CLA = New System.Windows.Forms.TextBox()
        Me.T_CLA_NAME = New System.Windows.Forms.TextBox()
        Me.B_CLA = New System.Windows.Forms.Button()
        Me.T_ACC_NAME = New System.Windows.Forms.TextBox()
        Me.B_ACC = New System.Windows.Forms.Button()
        Me.B_ID = New System.Windows.Forms.Button()
        Me.B_N = New System.Windows.Forms.Button()
        Me.B_L = New System.Windows.Forms.Button()
        Me.B_F = New System.Windows.Forms.Button()
        Me.B_P = New System.Windows.Forms.Button()
        Me.L_Reference = New System.Windows.Forms.Label()
        Me.T_REF = New System.Windows.Forms.TextBox()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.L_TransDate = New System.Windows.Forms.Label()
        Me.L_Rem = New System.Windows.Forms.Label()
        Me.T_REM = New System.Windows.Forms.TextBox()
        Me.L_STATUS = New System.Windows.Forms.Label()
        Me.L_APP = New System.Windows.Forms.Label()
        Me.L_CASH = New System.Windows.Forms.Label()
        Me.C_PREFIX = New System.Windows.Forms.ComboBox()
        Me.T_VEN_NAME = New System.Windows.Forms.TextBox()
        Me.B_VEN = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.T_VEN = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.T_PMT_REF = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.L_DISC = New System.Windows.Forms.Label()
        Me.L_PMT = New System.Windows.Forms.Label()
        Me.L_PAID = New System.Windows.Forms.Label()
        Me.L_BAL = New System.Windows.Forms.Label()
        Me.B_PAID = New System.Windows.Forms.Button()
        Me.T_APP = New CustomClass.CustomTextBox()
        Me.T_DISC = New CustomClass.CustomTextBox()
        Me.T_CASH = New CustomClass.CustomTextBox()
        Me.T_PAID = New CustomClass.CustomTextBox()
        Me.T_BAL = New CustomClass.CustomTextBox()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.T_TOTAL_FUN = New CustomClass.CustomTextBox()
        Me.L_TOTAL_FUN = New System.Windows.Forms.Label()
        Me.B_METH = New System.Windows.Forms.Button()
        Me.T_METH = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.B_RATE = New System.Windows.Forms.Button()
        Me.L_RATE = New System.Windows.Forms.Label()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_AUTO, Me.M_CREDIT_GLACC, Me.M_PRINT, Me.M_ACTION, Me.M_VIEW, Me.M_T, Me.M_ATTACH, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(964, 24)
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
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        '
        'M_DELETE
        '
        Me.M_DELETE.Name = "M_DELETE"
        Me.M_DELETE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.M_DELETE.Size = New System.Drawing.Size(53, 20)
        Me.M_DELETE.Text = "Delete"
        '
        'M_AUTO
        '
        Me.M_AUTO.Name = "M_AUTO"
        Me.M_AUTO.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.M_AUTO.Size = New System.Drawing.Size(95, 20)
        Me.M_AUTO.Text = "Auto Payment"
        '
        'M_CREDIT_GLACC
        '
        Me.M_CREDIT_GLACC.Name = "M_CREDIT_GLACC"
        Me.M_CREDIT_GLACC.Size = New System.Drawing.Size(116, 20)
        Me.M_CREDIT_GLACC.Text = "Credit and GL Acc."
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
        'M_T
        '
        Me.M_T.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_T1})
        Me.M_T.Name = "M_T"
        Me.M_T.Size = New System.Drawing.Size(52, 20)
        Me.M_T.Text = "Create"
        '
        'M_T1
        '
        Me.M_T1.Name = "M_T1"
        Me.M_T1.Size = New System.Drawing.Size(155, 22)
        Me.M_T1.Text = "Receive Refund"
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
        'L_Id
        '
        Me.L_Id.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Id.Location = New System.Drawing.Point(12, 34)
        Me.L_Id.Name = "L_Id"
        Me.L_Id.Size = New System.Drawing.Size(60, 23)
        Me.L_Id.TabIndex = 1
        Me.L_Id.Text = "Entry No"
        Me.L_Id.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(218, 34)
        Me.T_ID.MaxLength = 100
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(120, 23)
        Me.T_ID.TabIndex = 5
        '
        'C_TYPE
        '
        Me.C_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.FormattingEnabled = True
        Me.C_TYPE.Location = New System.Drawing.Point(138, 63)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_TYPE.TabIndex = 13
        '
        'L_ACC
        '
        Me.L_ACC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ACC.Location = New System.Drawing.Point(12, 121)
        Me.L_ACC.Name = "L_ACC"
        Me.L_ACC.Size = New System.Drawing.Size(120, 23)
        Me.L_ACC.TabIndex = 24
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
        Me.T_ACC.TabIndex = 25
        '
        'L_TransType
        '
        Me.L_TransType.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TransType.Location = New System.Drawing.Point(12, 63)
        Me.L_TransType.Name = "L_TransType"
        Me.L_TransType.Size = New System.Drawing.Size(120, 23)
        Me.L_TransType.TabIndex = 12
        Me.L_TransType.Text = "Type"
        Me.L_TransType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_ClaId
        '
        Me.L_ClaId.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ClaId.Location = New System.Drawing.Point(12, 150)
        Me.L_ClaId.Name = "L_ClaId"
        Me.L_ClaId.Size = New System.Drawing.Size(120, 23)
        Me.L_ClaId.TabIndex = 30
        Me.L_ClaId.Text = "Class ID"
        Me.L_ClaId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CLA
        '
        Me.T_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA.Location = New System.Drawing.Point(138, 150)
        Me.T_CLA.MaxLength = 100
        Me.T_CLA.Name = "T_CLA"
        Me.T_CLA.Size = New System.Drawing.Size(200, 23)
        Me.T_CLA.TabIndex = 31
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
        Me.T_CLA_NAME.TabIndex = 33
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
        Me.B_CLA.TabIndex = 32
        Me.B_CLA.TabStop = False
        Me.B_CLA.UseVisualStyleBackColor = True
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
        Me.T_ACC_NAME.TabIndex = 27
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
        Me.B_ACC.TabIndex = 26
        Me.B_ACC.TabStop = False
        Me.B_ACC.UseVisualStyleBackColor = True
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
        'L_Reference
        '
        Me.L_Reference.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_Reference.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Reference.Location = New System.Drawing.Point(626, 63)
        Me.L_Reference.Name = "L_Reference"
        Me.L_Reference.Size = New System.Drawing.Size(120, 23)
        Me.L_Reference.TabIndex = 15
        Me.L_Reference.Text = "Reference"
        Me.L_Reference.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_REF
        '
        Me.T_REF.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REF.Location = New System.Drawing.Point(752, 63)
        Me.T_REF.MaxLength = 250
        Me.T_REF.Name = "T_REF"
        Me.T_REF.Size = New System.Drawing.Size(200, 23)
        Me.T_REF.TabIndex = 16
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
        Me.D_DATE.TabIndex = 11
        '
        'L_TransDate
        '
        Me.L_TransDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_TransDate.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TransDate.Location = New System.Drawing.Point(626, 34)
        Me.L_TransDate.Name = "L_TransDate"
        Me.L_TransDate.Size = New System.Drawing.Size(120, 23)
        Me.L_TransDate.TabIndex = 10
        Me.L_TransDate.Text = "Date"
        Me.L_TransDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_Rem
        '
        Me.L_Rem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Rem.Location = New System.Drawing.Point(12, 179)
        Me.L_Rem.Name = "L_Rem"
        Me.L_Rem.Size = New System.Drawing.Size(120, 23)
        Me.L_Rem.TabIndex = 34
        Me.L_Rem.Text = "Remark"
        Me.L_Rem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_REM
        '
        Me.T_REM.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_REM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REM.Location = New System.Drawing.Point(138, 179)
        Me.T_REM.MaxLength = 2000
        Me.T_REM.Name = "T_REM"
        Me.T_REM.Size = New System.Drawing.Size(814, 23)
        Me.T_REM.TabIndex = 35
        '
        'L_STATUS
        '
        Me.L_STATUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_STATUS.ForeColor = System.Drawing.Color.Red
        Me.L_STATUS.Location = New System.Drawing.Point(414, 34)
        Me.L_STATUS.Name = "L_STATUS"
        Me.L_STATUS.Size = New System.Drawing.Size(70, 23)
        Me.L_STATUS.TabIndex = 8
        Me.L_STATUS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_APP
        '
        Me.L_APP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_APP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_APP.Location = New System.Drawing.Point(370, 518)
        Me.L_APP.Name = "L_APP"
        Me.L_APP.Size = New System.Drawing.Size(136, 23)
        Me.L_APP.TabIndex = 39
        Me.L_APP.Text = "Total Applied Payment"
        Me.L_APP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_CASH
        '
        Me.L_CASH.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_CASH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CASH.Location = New System.Drawing.Point(387, 576)
        Me.L_CASH.Name = "L_CASH"
        Me.L_CASH.Size = New System.Drawing.Size(119, 23)
        Me.L_CASH.TabIndex = 48
        Me.L_CASH.Text = "Total Cash Payment"
        Me.L_CASH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'C_PREFIX
        '
        Me.C_PREFIX.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PREFIX.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PREFIX.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PREFIX.FormattingEnabled = True
        Me.C_PREFIX.Location = New System.Drawing.Point(138, 34)
        Me.C_PREFIX.Name = "C_PREFIX"
        Me.C_PREFIX.Size = New System.Drawing.Size(79, 23)
        Me.C_PREFIX.TabIndex = 4
        '
        'T_VEN_NAME
        '
        Me.T_VEN_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_VEN_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_VEN_NAME.Location = New System.Drawing.Point(370, 92)
        Me.T_VEN_NAME.MaxLength = 1000
        Me.T_VEN_NAME.Name = "T_VEN_NAME"
        Me.T_VEN_NAME.ReadOnly = True
        Me.T_VEN_NAME.Size = New System.Drawing.Size(250, 23)
        Me.T_VEN_NAME.TabIndex = 20
        Me.T_VEN_NAME.TabStop = False
        '
        'B_VEN
        '
        Me.B_VEN.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_VEN.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_VEN.FlatAppearance.BorderSize = 0
        Me.B_VEN.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_VEN.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_VEN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_VEN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_VEN.Image = CType(resources.GetObject("B_VEN.Image"), System.Drawing.Image)
        Me.B_VEN.Location = New System.Drawing.Point(344, 92)
        Me.B_VEN.Name = "B_VEN"
        Me.B_VEN.Size = New System.Drawing.Size(20, 23)
        Me.B_VEN.TabIndex = 19
        Me.B_VEN.TabStop = False
        Me.B_VEN.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 92)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 23)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Vendor ID"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_VEN
        '
        Me.T_VEN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_VEN.Location = New System.Drawing.Point(138, 92)
        Me.T_VEN.MaxLength = 100
        Me.T_VEN.Name = "T_VEN"
        Me.T_VEN.Size = New System.Drawing.Size(200, 23)
        Me.T_VEN.TabIndex = 18
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(626, 92)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 23)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Payment Method"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PMT_REF
        '
        Me.T_PMT_REF.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_PMT_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PMT_REF.Location = New System.Drawing.Point(752, 121)
        Me.T_PMT_REF.MaxLength = 250
        Me.T_PMT_REF.Multiline = True
        Me.T_PMT_REF.Name = "T_PMT_REF"
        Me.T_PMT_REF.Size = New System.Drawing.Size(200, 52)
        Me.T_PMT_REF.TabIndex = 29
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(626, 121)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 23)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "Payment Reference"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_DISC
        '
        Me.L_DISC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_DISC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DISC.Location = New System.Drawing.Point(387, 547)
        Me.L_DISC.Name = "L_DISC"
        Me.L_DISC.Size = New System.Drawing.Size(119, 23)
        Me.L_DISC.TabIndex = 43
        Me.L_DISC.Text = "Total Discount"
        Me.L_DISC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_PMT
        '
        Me.L_PMT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PMT.ForeColor = System.Drawing.Color.Green
        Me.L_PMT.Location = New System.Drawing.Point(490, 34)
        Me.L_PMT.Name = "L_PMT"
        Me.L_PMT.Size = New System.Drawing.Size(130, 23)
        Me.L_PMT.TabIndex = 9
        Me.L_PMT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_PAID
        '
        Me.L_PAID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_PAID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PAID.Location = New System.Drawing.Point(668, 547)
        Me.L_PAID.Name = "L_PAID"
        Me.L_PAID.Size = New System.Drawing.Size(110, 23)
        Me.L_PAID.TabIndex = 45
        Me.L_PAID.Text = "Total Applied Amt"
        Me.L_PAID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_BAL
        '
        Me.L_BAL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_BAL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_BAL.Location = New System.Drawing.Point(668, 576)
        Me.L_BAL.Name = "L_BAL"
        Me.L_BAL.Size = New System.Drawing.Size(110, 23)
        Me.L_BAL.TabIndex = 50
        Me.L_BAL.Text = "Balance"
        Me.L_BAL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'B_PAID
        '
        Me.B_PAID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_PAID.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_PAID.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_PAID.FlatAppearance.BorderSize = 0
        Me.B_PAID.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.B_PAID.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_PAID.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_PAID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_PAID.Image = CType(resources.GetObject("B_PAID.Image"), System.Drawing.Image)
        Me.B_PAID.Location = New System.Drawing.Point(784, 547)
        Me.B_PAID.Name = "B_PAID"
        Me.B_PAID.Size = New System.Drawing.Size(12, 23)
        Me.B_PAID.TabIndex = 46
        Me.B_PAID.TabStop = False
        Me.B_PAID.UseVisualStyleBackColor = True
        '
        'T_APP
        '
        Me.T_APP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_APP.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_APP.CustomTextBoxInputNumber = True
        Me.T_APP.CustomTextBoxInputNumberInteger = False
        Me.T_APP.CustomTextBoxReadOnly = True
        Me.T_APP.Location = New System.Drawing.Point(512, 518)
        Me.T_APP.Name = "T_APP"
        Me.T_APP.Size = New System.Drawing.Size(150, 23)
        Me.T_APP.TabIndex = 40
        '
        'T_DISC
        '
        Me.T_DISC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DISC.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_DISC.CustomTextBoxInputNumber = True
        Me.T_DISC.CustomTextBoxInputNumberInteger = False
        Me.T_DISC.CustomTextBoxReadOnly = True
        Me.T_DISC.Location = New System.Drawing.Point(512, 547)
        Me.T_DISC.Name = "T_DISC"
        Me.T_DISC.Size = New System.Drawing.Size(150, 23)
        Me.T_DISC.TabIndex = 44
        '
        'T_CASH
        '
        Me.T_CASH.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_CASH.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_CASH.CustomTextBoxInputNumber = True
        Me.T_CASH.CustomTextBoxInputNumberInteger = False
        Me.T_CASH.CustomTextBoxReadOnly = True
        Me.T_CASH.Location = New System.Drawing.Point(512, 576)
        Me.T_CASH.Name = "T_CASH"
        Me.T_CASH.Size = New System.Drawing.Size(150, 23)
        Me.T_CASH.TabIndex = 49
        '
        'T_PAID
        '
        Me.T_PAID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_PAID.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_PAID.CustomTextBoxInputNumber = True
        Me.T_PAID.CustomTextBoxInputNumberInteger = False
        Me.T_PAID.CustomTextBoxReadOnly = True
        Me.T_PAID.Location = New System.Drawing.Point(802, 547)
        Me.T_PAID.Name = "T_PAID"
        Me.T_PAID.Size = New System.Drawing.Size(150, 23)
        Me.T_PAID.TabIndex = 47
        '
        'T_BAL
        '
        Me.T_BAL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_BAL.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_BAL.CustomTextBoxInputNumber = True
        Me.T_BAL.CustomTextBoxInputNumberInteger = False
        Me.T_BAL.CustomTextBoxReadOnly = True
        Me.T_BAL.Location = New System.Drawing.Point(802, 576)
        Me.T_BAL.Name = "T_BAL"
        Me.T_BAL.Size = New System.Drawing.Size(150, 23)
        Me.T_BAL.TabIndex = 51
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
        Me.DGV.Size = New System.Drawing.Size(940, 304)
        Me.DGV.TabIndex = 36
        '
        'T_TOTAL_FUN
        '
        Me.T_TOTAL_FUN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_TOTAL_FUN.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_TOTAL_FUN.CustomTextBoxInputNumber = False
        Me.T_TOTAL_FUN.CustomTextBoxInputNumberInteger = False
        Me.T_TOTAL_FUN.CustomTextBoxReadOnly = True
        Me.T_TOTAL_FUN.Location = New System.Drawing.Point(802, 518)
        Me.T_TOTAL_FUN.Name = "T_TOTAL_FUN"
        Me.T_TOTAL_FUN.Size = New System.Drawing.Size(150, 23)
        Me.T_TOTAL_FUN.TabIndex = 42
        '
        'L_TOTAL_FUN
        '
        Me.L_TOTAL_FUN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_TOTAL_FUN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TOTAL_FUN.Location = New System.Drawing.Point(668, 518)
        Me.L_TOTAL_FUN.Name = "L_TOTAL_FUN"
        Me.L_TOTAL_FUN.Size = New System.Drawing.Size(110, 23)
        Me.L_TOTAL_FUN.TabIndex = 41
        Me.L_TOTAL_FUN.Text = "Total Payment"
        Me.L_TOTAL_FUN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.B_METH.TabIndex = 23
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
        Me.T_METH.TabIndex = 22
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Red
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(138, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(2, 23)
        Me.Label3.TabIndex = 59
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Red
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(138, 63)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(2, 23)
        Me.Label11.TabIndex = 60
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Red
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(138, 92)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(2, 23)
        Me.Label13.TabIndex = 62
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Red
        Me.Label14.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(138, 121)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(2, 23)
        Me.Label14.TabIndex = 63
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.B_RATE.Location = New System.Drawing.Point(248, 518)
        Me.B_RATE.Name = "B_RATE"
        Me.B_RATE.Size = New System.Drawing.Size(12, 23)
        Me.B_RATE.TabIndex = 104
        Me.B_RATE.TabStop = False
        Me.B_RATE.UseVisualStyleBackColor = True
        '
        'L_RATE
        '
        Me.L_RATE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.L_RATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_RATE.Location = New System.Drawing.Point(12, 518)
        Me.L_RATE.Name = "L_RATE"
        Me.L_RATE.Size = New System.Drawing.Size(230, 23)
        Me.L_RATE.TabIndex = 103
        Me.L_RATE.Text = "Exchange Rate : 1 USD ="
        Me.L_RATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AP_PY
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 611)
        Me.Controls.Add(Me.B_RATE)
        Me.Controls.Add(Me.L_RATE)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.B_METH)
        Me.Controls.Add(Me.T_METH)
        Me.Controls.Add(Me.T_TOTAL_FUN)
        Me.Controls.Add(Me.L_TOTAL_FUN)
        Me.Controls.Add(Me.T_APP)
        Me.Controls.Add(Me.T_DISC)
        Me.Controls.Add(Me.T_CASH)
        Me.Controls.Add(Me.T_PAID)
        Me.Controls.Add(Me.T_BAL)
        Me.Controls.Add(Me.B_PAID)
        Me.Controls.Add(Me.L_BAL)
        Me.Controls.Add(Me.L_PAID)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.L_DISC)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.T_PMT_REF)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.T_VEN_NAME)
        Me.Controls.Add(Me.B_VEN)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.T_VEN)
        Me.Controls.Add(Me.C_PREFIX)
        Me.Controls.Add(Me.L_APP)
        Me.Controls.Add(Me.L_CASH)
        Me.Controls.Add(Me.L_STATUS)
        Me.Controls.Add(Me.L_Rem)
        Me.Controls.Add(Me.T_REM)
        Me.Controls.Add(Me.L_TransDate)
        Me.Controls.Add(Me.D_DATE)
        Me.Controls.Add(Me.L_Reference)
        Me.Controls.Add(Me.T_REF)
        Me.Controls.Add(Me.B_N)
        Me.Controls.Add(Me.B_L)
        Me.Controls.Add(Me.B_F)
        Me.Controls.Add(Me.B_P)
        Me.Controls.Add(Me.B_ID)
        Me.Controls.Add(Me.T_ACC_NAME)
        Me.Controls.Add(Me.B_ACC)
        Me.Controls.Add(Me.T_CLA_NAME)
        Me.Controls.Add(Me.B_CLA)
        Me.Controls.Add(Me.L_ClaId)
        Me.Controls.Add(Me.T_CLA)
        Me.Controls.Add(Me.L_TransType)
        Me.Controls.Add(Me.T_ACC)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.L_Id)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.L_PMT)
        Me.Controls.Add(Me.L_ACC)
        Me.MinimumSize = New System.Drawing.Size(865, 500)
        Me.Name = "AP_PY"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "AP_PY"
        Me.Text = "Payment"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
