Partial Class AR_RET
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AR_RET))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_PRINT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ACTION = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ACTION_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ACTION_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_VIEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_GEN = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_PUR = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_T = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_T1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_Id = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.L_CUS = New System.Windows.Forms.Label()
        Me.T_CUS = New System.Windows.Forms.TextBox()
        Me.L_TransType = New System.Windows.Forms.Label()
        Me.L_CLA = New System.Windows.Forms.Label()
        Me.T_CLA = New System.Windows.Forms.TextBox()
        Me.T_CLA_NAME = New System.Windows.Forms.TextBox()
        Me.B_CLA = New System.Windows.Forms.Button()
        Me.T_CUS_NAME = New System.Windows.Forms.TextBox()
        Me.B_CUS = New System.Windows.Forms.Button()
        Me.B_ID = New System.Windows.Forms.Button()
        Me.B_N = New System.Windows.Forms.Button()
        Me.B_L = New System.Windows.Forms.Button()
        Me.B_F = New System.Windows.Forms.Button()
        Me.B_P = New System.Windows.Forms.Button()
        Me.L_Reference = New System.Windows.Forms.Label()
        Me.T_REF = New System.Windows.Forms.TextBox()
        Me.L_PayTerm = New System.Windows.Forms.Label()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.L_TransDate = New System.Windows.Forms.Label()
        Me.L_DueDate = New System.Windows.Forms.Label()
        Me.D_DUE = New System.Windows.Forms.DateTimePicker()
        Me.L_Rem = New System.Windows.Forms.Label()
        Me.T_REM = New System.Windows.Forms.TextBox()
        Me.L_STATUS = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.L_DISC = New System.Windows.Forms.Label()
        Me.B_PAID = New System.Windows.Forms.Button()
        Me.B_DISC = New System.Windows.Forms.Button()
        Me.L_PMT_1 = New System.Windows.Forms.Label()
        Me.L_VAT = New System.Windows.Forms.Label()
        Me.L_WHT = New System.Windows.Forms.Label()
        Me.B_WHT = New System.Windows.Forms.Button()
        Me.B_VAT = New System.Windows.Forms.Button()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.T_TOTAL = New CustomClass.CustomTextBox()
        Me.T_PAID = New CustomClass.CustomTextBox()
        Me.T_BAL = New CustomClass.CustomTextBox()
        Me.T_TOTAL_FUN = New CustomClass.CustomTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.T_SUB = New CustomClass.CustomTextBox()
        Me.L_SUB = New System.Windows.Forms.Label()
        Me.T_DISC = New CustomClass.CustomTextBox()
        Me.T_VAT = New CustomClass.CustomTextBox()
        Me.T_WHT = New CustomClass.CustomTextBox()
        Me.T_EMP_NAME = New System.Windows.Forms.TextBox()
        Me.B_EMP = New System.Windows.Forms.Button()
        Me.L_EMP = New System.Windows.Forms.Label()
        Me.T_EMP = New System.Windows.Forms.TextBox()
        Me.L_PRI_COD = New System.Windows.Forms.Label()
        Me.B_SA = New System.Windows.Forms.Button()
        Me.T_SA = New System.Windows.Forms.TextBox()
        Me.T_SA_NAME = New System.Windows.Forms.TextBox()
        Me.L_SA = New System.Windows.Forms.Label()
        Me.L_SO = New System.Windows.Forms.Label()
        Me.T_SO = New System.Windows.Forms.TextBox()
        Me.L_PO = New System.Windows.Forms.Label()
        Me.T_PO = New System.Windows.Forms.TextBox()
        Me.B_TERM = New System.Windows.Forms.Button()
        Me.B_PRI_COD = New System.Windows.Forms.Button()
        Me.T_TERM = New System.Windows.Forms.TextBox()
        Me.T_PRI_COD = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.L_PMT_2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.T_QOH_ALL = New System.Windows.Forms.Label()
        Me.T_QOH = New System.Windows.Forms.Label()
        Me.L_QTY = New System.Windows.Forms.Label()
        Me.T_LOC_ALL = New System.Windows.Forms.Label()
        Me.T_LOC = New System.Windows.Forms.Label()
        Me.B_RATE = New System.Windows.Forms.Button()
        Me.L_RATE = New System.Windows.Forms.Label()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_PRINT, Me.M_ACTION, Me.M_VIEW, Me.M_GEN, Me.M_PUR, Me.M_T, Me.M_ATTACH, Me.M_CLOSE})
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
        Me.M_VIEW.ShortcutKeys = System.Windows.Forms.Keys.None
        Me.M_VIEW.Size = New System.Drawing.Size(87, 20)
        Me.M_VIEW.Text = "View Journal"
        '
        'M_GEN
        '
        Me.M_GEN.Name = "M_GEN"
        Me.M_GEN.Size = New System.Drawing.Size(76, 20)
        Me.M_GEN.Text = "Select Sale"
        '
        'M_PUR
        '
        Me.M_PUR.Name = "M_PUR"
        Me.M_PUR.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.M_PUR.Size = New System.Drawing.Size(89, 20)
        Me.M_PUR.Text = "Apply to Sale"
        '
        'M_ATTACH
        '
        Me.M_ATTACH.Name = "M_ATTACH"
        Me.M_ATTACH.Size = New System.Drawing.Size(87, 20)
        Me.M_ATTACH.Text = "Attachments"
        Me.M_ATTACH.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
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
        Me.M_T1.Size = New System.Drawing.Size(134, 22)
        Me.M_T1.Text = "Pay Refund"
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
        Me.T_ID.Location = New System.Drawing.Point(138, 34)
        Me.T_ID.MaxLength = 100
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_ID.TabIndex = 4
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
        'L_CUS
        '
        Me.L_CUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUS.Location = New System.Drawing.Point(12, 92)
        Me.L_CUS.Name = "L_CUS"
        Me.L_CUS.Size = New System.Drawing.Size(120, 23)
        Me.L_CUS.TabIndex = 16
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
        Me.T_CUS.TabIndex = 17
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
        'L_CLA
        '
        Me.L_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CLA.Location = New System.Drawing.Point(12, 150)
        Me.L_CLA.Name = "L_CLA"
        Me.L_CLA.Size = New System.Drawing.Size(120, 23)
        Me.L_CLA.TabIndex = 30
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
        Me.T_CUS_NAME.TabIndex = 19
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
        Me.B_CUS.TabIndex = 18
        Me.B_CUS.TabStop = False
        Me.B_CUS.UseVisualStyleBackColor = True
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
        Me.L_Reference.TabIndex = 14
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
        Me.T_REF.TabIndex = 15
        '
        'L_PayTerm
        '
        Me.L_PayTerm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_PayTerm.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PayTerm.Location = New System.Drawing.Point(626, 121)
        Me.L_PayTerm.Name = "L_PayTerm"
        Me.L_PayTerm.Size = New System.Drawing.Size(120, 23)
        Me.L_PayTerm.TabIndex = 27
        Me.L_PayTerm.Text = "Term ID"
        Me.L_PayTerm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'L_DueDate
        '
        Me.L_DueDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_DueDate.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DueDate.Location = New System.Drawing.Point(626, 150)
        Me.L_DueDate.Name = "L_DueDate"
        Me.L_DueDate.Size = New System.Drawing.Size(120, 23)
        Me.L_DueDate.TabIndex = 34
        Me.L_DueDate.Text = "Due Date"
        Me.L_DueDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'D_DUE
        '
        Me.D_DUE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.D_DUE.CustomFormat = "dd-MMM-yyyy"
        Me.D_DUE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_DUE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DUE.Location = New System.Drawing.Point(752, 150)
        Me.D_DUE.Name = "D_DUE"
        Me.D_DUE.Size = New System.Drawing.Size(200, 23)
        Me.D_DUE.TabIndex = 35
        '
        'L_Rem
        '
        Me.L_Rem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Rem.Location = New System.Drawing.Point(12, 208)
        Me.L_Rem.Name = "L_Rem"
        Me.L_Rem.Size = New System.Drawing.Size(120, 23)
        Me.L_Rem.TabIndex = 42
        Me.L_Rem.Text = "Remark"
        Me.L_Rem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_REM
        '
        Me.T_REM.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_REM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REM.Location = New System.Drawing.Point(138, 208)
        Me.T_REM.MaxLength = 2000
        Me.T_REM.Name = "T_REM"
        Me.T_REM.Size = New System.Drawing.Size(482, 23)
        Me.T_REM.TabIndex = 43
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
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(698, 568)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 23)
        Me.Label1.TabIndex = 56
        Me.Label1.Text = "Grand Total"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(698, 597)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 23)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "Paid History"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(698, 629)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 23)
        Me.Label3.TabIndex = 67
        Me.Label3.Text = "Balance"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_DISC
        '
        Me.L_DISC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_DISC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DISC.Location = New System.Drawing.Point(418, 568)
        Me.L_DISC.Name = "L_DISC"
        Me.L_DISC.Size = New System.Drawing.Size(100, 23)
        Me.L_DISC.TabIndex = 53
        Me.L_DISC.Text = "Disc."
        Me.L_DISC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.B_PAID.Location = New System.Drawing.Point(784, 597)
        Me.B_PAID.Name = "B_PAID"
        Me.B_PAID.Size = New System.Drawing.Size(12, 23)
        Me.B_PAID.TabIndex = 62
        Me.B_PAID.TabStop = False
        Me.B_PAID.UseVisualStyleBackColor = True
        '
        'B_DISC
        '
        Me.B_DISC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_DISC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_DISC.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_DISC.FlatAppearance.BorderSize = 0
        Me.B_DISC.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.B_DISC.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_DISC.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_DISC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_DISC.Image = CType(resources.GetObject("B_DISC.Image"), System.Drawing.Image)
        Me.B_DISC.Location = New System.Drawing.Point(524, 568)
        Me.B_DISC.Name = "B_DISC"
        Me.B_DISC.Size = New System.Drawing.Size(12, 23)
        Me.B_DISC.TabIndex = 54
        Me.B_DISC.TabStop = False
        Me.B_DISC.UseVisualStyleBackColor = True
        '
        'L_PMT_1
        '
        Me.L_PMT_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PMT_1.ForeColor = System.Drawing.Color.Green
        Me.L_PMT_1.Location = New System.Drawing.Point(517, 34)
        Me.L_PMT_1.Name = "L_PMT_1"
        Me.L_PMT_1.Size = New System.Drawing.Size(100, 23)
        Me.L_PMT_1.TabIndex = 9
        Me.L_PMT_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_VAT
        '
        Me.L_VAT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_VAT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_VAT.Location = New System.Drawing.Point(418, 626)
        Me.L_VAT.Name = "L_VAT"
        Me.L_VAT.Size = New System.Drawing.Size(100, 23)
        Me.L_VAT.TabIndex = 64
        Me.L_VAT.Tag = ""
        Me.L_VAT.Text = "VAT"
        Me.L_VAT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_WHT
        '
        Me.L_WHT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_WHT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_WHT.Location = New System.Drawing.Point(418, 597)
        Me.L_WHT.Name = "L_WHT"
        Me.L_WHT.Size = New System.Drawing.Size(100, 23)
        Me.L_WHT.TabIndex = 58
        Me.L_WHT.Text = "ST"
        Me.L_WHT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'B_WHT
        '
        Me.B_WHT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_WHT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_WHT.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_WHT.FlatAppearance.BorderSize = 0
        Me.B_WHT.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.B_WHT.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_WHT.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_WHT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_WHT.Image = CType(resources.GetObject("B_WHT.Image"), System.Drawing.Image)
        Me.B_WHT.Location = New System.Drawing.Point(524, 597)
        Me.B_WHT.Name = "B_WHT"
        Me.B_WHT.Size = New System.Drawing.Size(12, 23)
        Me.B_WHT.TabIndex = 59
        Me.B_WHT.TabStop = False
        Me.B_WHT.UseVisualStyleBackColor = True
        '
        'B_VAT
        '
        Me.B_VAT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_VAT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_VAT.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_VAT.FlatAppearance.BorderSize = 0
        Me.B_VAT.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.B_VAT.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_VAT.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_VAT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_VAT.Image = CType(resources.GetObject("B_VAT.Image"), System.Drawing.Image)
        Me.B_VAT.Location = New System.Drawing.Point(524, 626)
        Me.B_VAT.Name = "B_VAT"
        Me.B_VAT.Size = New System.Drawing.Size(12, 23)
        Me.B_VAT.TabIndex = 65
        Me.B_VAT.TabStop = False
        Me.B_VAT.UseVisualStyleBackColor = True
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
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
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
        Me.DGV.Location = New System.Drawing.Point(12, 237)
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 23
        Me.DGV.ShowButtonImage = CType(resources.GetObject("DGV.ShowButtonImage"), System.Drawing.Image)
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(940, 218)
        Me.DGV.TabIndex = 46
        '
        'T_TOTAL
        '
        Me.T_TOTAL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_TOTAL.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_TOTAL.CustomTextBoxInputNumber = False
        Me.T_TOTAL.CustomTextBoxInputNumberInteger = False
        Me.T_TOTAL.CustomTextBoxReadOnly = True
        Me.T_TOTAL.Location = New System.Drawing.Point(802, 568)
        Me.T_TOTAL.Name = "T_TOTAL"
        Me.T_TOTAL.Size = New System.Drawing.Size(150, 23)
        Me.T_TOTAL.TabIndex = 57
        '
        'T_PAID
        '
        Me.T_PAID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_PAID.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_PAID.CustomTextBoxInputNumber = False
        Me.T_PAID.CustomTextBoxInputNumberInteger = False
        Me.T_PAID.CustomTextBoxReadOnly = True
        Me.T_PAID.Location = New System.Drawing.Point(802, 597)
        Me.T_PAID.Name = "T_PAID"
        Me.T_PAID.Size = New System.Drawing.Size(150, 23)
        Me.T_PAID.TabIndex = 63
        '
        'T_BAL
        '
        Me.T_BAL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_BAL.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_BAL.CustomTextBoxInputNumber = False
        Me.T_BAL.CustomTextBoxInputNumberInteger = False
        Me.T_BAL.CustomTextBoxReadOnly = True
        Me.T_BAL.Location = New System.Drawing.Point(802, 626)
        Me.T_BAL.Name = "T_BAL"
        Me.T_BAL.Size = New System.Drawing.Size(150, 23)
        Me.T_BAL.TabIndex = 68
        '
        'T_TOTAL_FUN
        '
        Me.T_TOTAL_FUN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_TOTAL_FUN.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_TOTAL_FUN.CustomTextBoxInputNumber = False
        Me.T_TOTAL_FUN.CustomTextBoxInputNumberInteger = False
        Me.T_TOTAL_FUN.CustomTextBoxReadOnly = True
        Me.T_TOTAL_FUN.Location = New System.Drawing.Point(802, 539)
        Me.T_TOTAL_FUN.Name = "T_TOTAL_FUN"
        Me.T_TOTAL_FUN.Size = New System.Drawing.Size(150, 23)
        Me.T_TOTAL_FUN.TabIndex = 52
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(698, 539)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 23)
        Me.Label4.TabIndex = 51
        Me.Label4.Text = "Fun. Total"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_SUB
        '
        Me.T_SUB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_SUB.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_SUB.CustomTextBoxInputNumber = False
        Me.T_SUB.CustomTextBoxInputNumberInteger = False
        Me.T_SUB.CustomTextBoxReadOnly = True
        Me.T_SUB.Location = New System.Drawing.Point(542, 539)
        Me.T_SUB.Name = "T_SUB"
        Me.T_SUB.Size = New System.Drawing.Size(150, 23)
        Me.T_SUB.TabIndex = 50
        '
        'L_SUB
        '
        Me.L_SUB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_SUB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SUB.Location = New System.Drawing.Point(418, 539)
        Me.L_SUB.Name = "L_SUB"
        Me.L_SUB.Size = New System.Drawing.Size(100, 23)
        Me.L_SUB.TabIndex = 49
        Me.L_SUB.Text = "Sub Total"
        Me.L_SUB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_DISC
        '
        Me.T_DISC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DISC.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_DISC.CustomTextBoxInputNumber = False
        Me.T_DISC.CustomTextBoxInputNumberInteger = False
        Me.T_DISC.CustomTextBoxReadOnly = True
        Me.T_DISC.Location = New System.Drawing.Point(542, 568)
        Me.T_DISC.Name = "T_DISC"
        Me.T_DISC.Size = New System.Drawing.Size(150, 23)
        Me.T_DISC.TabIndex = 55
        '
        'T_VAT
        '
        Me.T_VAT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_VAT.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_VAT.CustomTextBoxInputNumber = False
        Me.T_VAT.CustomTextBoxInputNumberInteger = False
        Me.T_VAT.CustomTextBoxReadOnly = True
        Me.T_VAT.Location = New System.Drawing.Point(542, 626)
        Me.T_VAT.Name = "T_VAT"
        Me.T_VAT.Size = New System.Drawing.Size(150, 23)
        Me.T_VAT.TabIndex = 66
        '
        'T_WHT
        '
        Me.T_WHT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_WHT.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_WHT.CustomTextBoxInputNumber = False
        Me.T_WHT.CustomTextBoxInputNumberInteger = False
        Me.T_WHT.CustomTextBoxReadOnly = True
        Me.T_WHT.Location = New System.Drawing.Point(542, 597)
        Me.T_WHT.Name = "T_WHT"
        Me.T_WHT.Size = New System.Drawing.Size(150, 23)
        Me.T_WHT.TabIndex = 60
        '
        'T_EMP_NAME
        '
        Me.T_EMP_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_EMP_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_EMP_NAME.Location = New System.Drawing.Point(370, 121)
        Me.T_EMP_NAME.MaxLength = 1000
        Me.T_EMP_NAME.Name = "T_EMP_NAME"
        Me.T_EMP_NAME.ReadOnly = True
        Me.T_EMP_NAME.Size = New System.Drawing.Size(250, 23)
        Me.T_EMP_NAME.TabIndex = 26
        Me.T_EMP_NAME.TabStop = False
        '
        'B_EMP
        '
        Me.B_EMP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_EMP.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_EMP.FlatAppearance.BorderSize = 0
        Me.B_EMP.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_EMP.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_EMP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_EMP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_EMP.Image = CType(resources.GetObject("B_EMP.Image"), System.Drawing.Image)
        Me.B_EMP.Location = New System.Drawing.Point(344, 121)
        Me.B_EMP.Name = "B_EMP"
        Me.B_EMP.Size = New System.Drawing.Size(20, 23)
        Me.B_EMP.TabIndex = 25
        Me.B_EMP.TabStop = False
        Me.B_EMP.UseVisualStyleBackColor = True
        '
        'L_EMP
        '
        Me.L_EMP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_EMP.Location = New System.Drawing.Point(12, 121)
        Me.L_EMP.Name = "L_EMP"
        Me.L_EMP.Size = New System.Drawing.Size(120, 23)
        Me.L_EMP.TabIndex = 23
        Me.L_EMP.Text = "Employee ID (Rep.)"
        Me.L_EMP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_EMP
        '
        Me.T_EMP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_EMP.Location = New System.Drawing.Point(138, 121)
        Me.T_EMP.MaxLength = 100
        Me.T_EMP.Name = "T_EMP"
        Me.T_EMP.Size = New System.Drawing.Size(200, 23)
        Me.T_EMP.TabIndex = 24
        '
        'L_PRI_COD
        '
        Me.L_PRI_COD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_PRI_COD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PRI_COD.Location = New System.Drawing.Point(626, 92)
        Me.L_PRI_COD.Name = "L_PRI_COD"
        Me.L_PRI_COD.Size = New System.Drawing.Size(120, 23)
        Me.L_PRI_COD.TabIndex = 20
        Me.L_PRI_COD.Text = "Price Code"
        Me.L_PRI_COD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_SA
        '
        Me.B_SA.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_SA.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_SA.FlatAppearance.BorderSize = 0
        Me.B_SA.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_SA.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_SA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_SA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SA.Image = CType(resources.GetObject("B_SA.Image"), System.Drawing.Image)
        Me.B_SA.Location = New System.Drawing.Point(344, 179)
        Me.B_SA.Name = "B_SA"
        Me.B_SA.Size = New System.Drawing.Size(20, 23)
        Me.B_SA.TabIndex = 38
        Me.B_SA.TabStop = False
        Me.B_SA.UseVisualStyleBackColor = True
        '
        'T_SA
        '
        Me.T_SA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SA.Location = New System.Drawing.Point(138, 179)
        Me.T_SA.MaxLength = 100
        Me.T_SA.Name = "T_SA"
        Me.T_SA.Size = New System.Drawing.Size(200, 23)
        Me.T_SA.TabIndex = 37
        '
        'T_SA_NAME
        '
        Me.T_SA_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_SA_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SA_NAME.Location = New System.Drawing.Point(370, 179)
        Me.T_SA_NAME.MaxLength = 2000
        Me.T_SA_NAME.Name = "T_SA_NAME"
        Me.T_SA_NAME.Size = New System.Drawing.Size(250, 23)
        Me.T_SA_NAME.TabIndex = 39
        '
        'L_SA
        '
        Me.L_SA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SA.Location = New System.Drawing.Point(12, 179)
        Me.L_SA.Name = "L_SA"
        Me.L_SA.Size = New System.Drawing.Size(120, 23)
        Me.L_SA.TabIndex = 36
        Me.L_SA.Text = "Ship To Address"
        Me.L_SA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_SO
        '
        Me.L_SO.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_SO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SO.Location = New System.Drawing.Point(626, 208)
        Me.L_SO.Name = "L_SO"
        Me.L_SO.Size = New System.Drawing.Size(120, 23)
        Me.L_SO.TabIndex = 44
        Me.L_SO.Text = "Quotation / SO"
        Me.L_SO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_SO
        '
        Me.T_SO.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_SO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SO.Location = New System.Drawing.Point(752, 208)
        Me.T_SO.MaxLength = 250
        Me.T_SO.Name = "T_SO"
        Me.T_SO.Size = New System.Drawing.Size(200, 23)
        Me.T_SO.TabIndex = 45
        '
        'L_PO
        '
        Me.L_PO.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_PO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PO.Location = New System.Drawing.Point(626, 179)
        Me.L_PO.Name = "L_PO"
        Me.L_PO.Size = New System.Drawing.Size(120, 23)
        Me.L_PO.TabIndex = 40
        Me.L_PO.Text = "PO"
        Me.L_PO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PO
        '
        Me.T_PO.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_PO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PO.Location = New System.Drawing.Point(752, 179)
        Me.T_PO.MaxLength = 250
        Me.T_PO.Name = "T_PO"
        Me.T_PO.Size = New System.Drawing.Size(200, 23)
        Me.T_PO.TabIndex = 41
        '
        'B_TERM
        '
        Me.B_TERM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_TERM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_TERM.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_TERM.FlatAppearance.BorderSize = 0
        Me.B_TERM.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_TERM.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_TERM.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_TERM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_TERM.Image = CType(resources.GetObject("B_TERM.Image"), System.Drawing.Image)
        Me.B_TERM.Location = New System.Drawing.Point(932, 121)
        Me.B_TERM.Name = "B_TERM"
        Me.B_TERM.Size = New System.Drawing.Size(20, 23)
        Me.B_TERM.TabIndex = 29
        Me.B_TERM.TabStop = False
        Me.B_TERM.UseVisualStyleBackColor = True
        '
        'B_PRI_COD
        '
        Me.B_PRI_COD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_PRI_COD.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_PRI_COD.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_PRI_COD.FlatAppearance.BorderSize = 0
        Me.B_PRI_COD.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_PRI_COD.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_PRI_COD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_PRI_COD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_PRI_COD.Image = CType(resources.GetObject("B_PRI_COD.Image"), System.Drawing.Image)
        Me.B_PRI_COD.Location = New System.Drawing.Point(932, 92)
        Me.B_PRI_COD.Name = "B_PRI_COD"
        Me.B_PRI_COD.Size = New System.Drawing.Size(20, 23)
        Me.B_PRI_COD.TabIndex = 22
        Me.B_PRI_COD.TabStop = False
        Me.B_PRI_COD.UseVisualStyleBackColor = True
        '
        'T_TERM
        '
        Me.T_TERM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_TERM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TERM.Location = New System.Drawing.Point(752, 121)
        Me.T_TERM.MaxLength = 250
        Me.T_TERM.Name = "T_TERM"
        Me.T_TERM.Size = New System.Drawing.Size(174, 23)
        Me.T_TERM.TabIndex = 28
        '
        'T_PRI_COD
        '
        Me.T_PRI_COD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_PRI_COD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PRI_COD.Location = New System.Drawing.Point(752, 92)
        Me.T_PRI_COD.MaxLength = 250
        Me.T_PRI_COD.Name = "T_PRI_COD"
        Me.T_PRI_COD.Size = New System.Drawing.Size(174, 23)
        Me.T_PRI_COD.TabIndex = 21
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 539)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 23)
        Me.Label7.TabIndex = 69
        Me.Label7.Text = "Shipment Status"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_PMT_2
        '
        Me.L_PMT_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.L_PMT_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_PMT_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PMT_2.ForeColor = System.Drawing.Color.Green
        Me.L_PMT_2.Location = New System.Drawing.Point(138, 539)
        Me.L_PMT_2.Name = "L_PMT_2"
        Me.L_PMT_2.Size = New System.Drawing.Size(150, 23)
        Me.L_PMT_2.TabIndex = 70
        Me.L_PMT_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Red
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(138, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(2, 23)
        Me.Label5.TabIndex = 71
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Red
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(138, 63)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(2, 23)
        Me.Label6.TabIndex = 72
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Red
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(138, 92)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(2, 23)
        Me.Label8.TabIndex = 73
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Red
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(138, 121)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(2, 23)
        Me.Label9.TabIndex = 74
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.BackColor = System.Drawing.Color.Red
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(752, 92)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(2, 23)
        Me.Label10.TabIndex = 75
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GB1
        '
        Me.GB1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GB1.Controls.Add(Me.T_QOH_ALL)
        Me.GB1.Controls.Add(Me.T_QOH)
        Me.GB1.Controls.Add(Me.L_QTY)
        Me.GB1.Controls.Add(Me.T_LOC_ALL)
        Me.GB1.Controls.Add(Me.T_LOC)
        Me.GB1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB1.Location = New System.Drawing.Point(12, 461)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(940, 72)
        Me.GB1.TabIndex = 93
        Me.GB1.TabStop = False
        Me.GB1.Text = "Quantity on Hand Information"
        '
        'T_QOH_ALL
        '
        Me.T_QOH_ALL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_QOH_ALL.Location = New System.Drawing.Point(226, 50)
        Me.T_QOH_ALL.Name = "T_QOH_ALL"
        Me.T_QOH_ALL.Size = New System.Drawing.Size(100, 20)
        Me.T_QOH_ALL.TabIndex = 95
        Me.T_QOH_ALL.Text = "0"
        Me.T_QOH_ALL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_QOH
        '
        Me.T_QOH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_QOH.Location = New System.Drawing.Point(226, 30)
        Me.T_QOH.Name = "T_QOH"
        Me.T_QOH.Size = New System.Drawing.Size(100, 20)
        Me.T_QOH.TabIndex = 94
        Me.T_QOH.Text = "0"
        Me.T_QOH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_QTY
        '
        Me.L_QTY.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_QTY.Location = New System.Drawing.Point(229, 10)
        Me.L_QTY.Name = "L_QTY"
        Me.L_QTY.Size = New System.Drawing.Size(97, 20)
        Me.L_QTY.TabIndex = 92
        Me.L_QTY.Text = "Qty. on Hand"
        Me.L_QTY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_LOC_ALL
        '
        Me.T_LOC_ALL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_LOC_ALL.Location = New System.Drawing.Point(6, 50)
        Me.T_LOC_ALL.Name = "T_LOC_ALL"
        Me.T_LOC_ALL.Size = New System.Drawing.Size(214, 20)
        Me.T_LOC_ALL.TabIndex = 91
        Me.T_LOC_ALL.Text = "All Locations"
        Me.T_LOC_ALL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_LOC
        '
        Me.T_LOC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_LOC.Location = New System.Drawing.Point(6, 30)
        Me.T_LOC.Name = "T_LOC"
        Me.T_LOC.Size = New System.Drawing.Size(214, 20)
        Me.T_LOC.TabIndex = 90
        Me.T_LOC.Text = "Location"
        Me.T_LOC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.B_RATE.Location = New System.Drawing.Point(248, 568)
        Me.B_RATE.Name = "B_RATE"
        Me.B_RATE.Size = New System.Drawing.Size(12, 23)
        Me.B_RATE.TabIndex = 98
        Me.B_RATE.TabStop = False
        Me.B_RATE.UseVisualStyleBackColor = True
        '
        'L_RATE
        '
        Me.L_RATE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.L_RATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_RATE.Location = New System.Drawing.Point(12, 568)
        Me.L_RATE.Name = "L_RATE"
        Me.L_RATE.Size = New System.Drawing.Size(230, 23)
        Me.L_RATE.TabIndex = 97
        Me.L_RATE.Text = "Exchange Rate : 1 USD ="
        Me.L_RATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AR_RET
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 661)
        Me.Controls.Add(Me.B_RATE)
        Me.Controls.Add(Me.L_RATE)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.L_PMT_2)
        Me.Controls.Add(Me.B_TERM)
        Me.Controls.Add(Me.B_PRI_COD)
        Me.Controls.Add(Me.T_TERM)
        Me.Controls.Add(Me.T_PRI_COD)
        Me.Controls.Add(Me.L_SO)
        Me.Controls.Add(Me.T_SO)
        Me.Controls.Add(Me.L_PO)
        Me.Controls.Add(Me.T_PO)
        Me.Controls.Add(Me.B_SA)
        Me.Controls.Add(Me.T_SA)
        Me.Controls.Add(Me.T_SA_NAME)
        Me.Controls.Add(Me.L_SA)
        Me.Controls.Add(Me.L_PRI_COD)
        Me.Controls.Add(Me.T_EMP_NAME)
        Me.Controls.Add(Me.B_EMP)
        Me.Controls.Add(Me.L_EMP)
        Me.Controls.Add(Me.T_EMP)
        Me.Controls.Add(Me.T_WHT)
        Me.Controls.Add(Me.T_VAT)
        Me.Controls.Add(Me.T_DISC)
        Me.Controls.Add(Me.T_SUB)
        Me.Controls.Add(Me.L_SUB)
        Me.Controls.Add(Me.T_TOTAL_FUN)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.T_BAL)
        Me.Controls.Add(Me.T_PAID)
        Me.Controls.Add(Me.T_TOTAL)
        Me.Controls.Add(Me.B_VAT)
        Me.Controls.Add(Me.L_WHT)
        Me.Controls.Add(Me.B_WHT)
        Me.Controls.Add(Me.L_VAT)
        Me.Controls.Add(Me.L_DISC)
        Me.Controls.Add(Me.B_DISC)
        Me.Controls.Add(Me.B_PAID)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.L_STATUS)
        Me.Controls.Add(Me.L_Rem)
        Me.Controls.Add(Me.T_REM)
        Me.Controls.Add(Me.L_DueDate)
        Me.Controls.Add(Me.D_DUE)
        Me.Controls.Add(Me.L_TransDate)
        Me.Controls.Add(Me.D_DATE)
        Me.Controls.Add(Me.L_PayTerm)
        Me.Controls.Add(Me.L_Reference)
        Me.Controls.Add(Me.T_REF)
        Me.Controls.Add(Me.B_N)
        Me.Controls.Add(Me.B_L)
        Me.Controls.Add(Me.B_F)
        Me.Controls.Add(Me.B_P)
        Me.Controls.Add(Me.B_ID)
        Me.Controls.Add(Me.T_CUS_NAME)
        Me.Controls.Add(Me.B_CUS)
        Me.Controls.Add(Me.T_CLA_NAME)
        Me.Controls.Add(Me.B_CLA)
        Me.Controls.Add(Me.L_CLA)
        Me.Controls.Add(Me.T_CLA)
        Me.Controls.Add(Me.L_TransType)
        Me.Controls.Add(Me.L_CUS)
        Me.Controls.Add(Me.T_CUS)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.L_Id)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.L_PMT_1)
        Me.MinimumSize = New System.Drawing.Size(865, 500)
        Me.Name = "AR_RET"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "AR_RET"
        Me.Text = "Sale Return"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
