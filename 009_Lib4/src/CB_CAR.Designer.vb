Partial Class CB_CAR
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CB_CAR))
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
        Me.M_PRINT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_COPY = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_COPY_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_COPY_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ACTION = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ACTION_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ACTION_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_VIEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_HISTORY = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_TST = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_T1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_PMT_REF = New System.Windows.Forms.TextBox()
        Me.L_METH = New System.Windows.Forms.Label()
        Me.L_REF = New System.Windows.Forms.Label()
        Me.T_REF = New System.Windows.Forms.TextBox()
        Me.L_DESC = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.L_RF = New System.Windows.Forms.Label()
        Me.L_DATE = New System.Windows.Forms.Label()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.T_EMP_NAME = New System.Windows.Forms.TextBox()
        Me.B_EMP = New System.Windows.Forms.Button()
        Me.L_EMP = New System.Windows.Forms.Label()
        Me.T_EMP = New System.Windows.Forms.TextBox()
        Me.T_ACC_PRE_NAME = New System.Windows.Forms.TextBox()
        Me.B_ACC_PRE = New System.Windows.Forms.Button()
        Me.L_ACC_PRE = New System.Windows.Forms.Label()
        Me.T_ACC_PRE = New System.Windows.Forms.TextBox()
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.T_RF_FUN = New CustomClass.CustomTextBox()
        Me.T_RF = New CustomClass.CustomTextBox()
        Me.L_PMT_REF = New System.Windows.Forms.Label()
        Me.B_METH = New System.Windows.Forms.Button()
        Me.T_METH = New System.Windows.Forms.TextBox()
        Me.L_DUE = New System.Windows.Forms.Label()
        Me.D_DUE = New System.Windows.Forms.DateTimePicker()
        Me.L_STATUS_PMT = New System.Windows.Forms.Label()
        Me.B_RATE = New System.Windows.Forms.Button()
        Me.L_RATE = New System.Windows.Forms.Label()
        Me.MAIN.SuspendLayout()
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
        Me.T_ACC_NAME.TabIndex = 24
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
        Me.B_ACC.TabIndex = 23
        Me.B_ACC.TabStop = False
        Me.B_ACC.UseVisualStyleBackColor = True
        '
        'T_CLA_NAME
        '
        Me.T_CLA_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_CLA_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA_NAME.Location = New System.Drawing.Point(370, 179)
        Me.T_CLA_NAME.MaxLength = 1000
        Me.T_CLA_NAME.Name = "T_CLA_NAME"
        Me.T_CLA_NAME.ReadOnly = True
        Me.T_CLA_NAME.Size = New System.Drawing.Size(250, 23)
        Me.T_CLA_NAME.TabIndex = 37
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
        Me.B_CLA.Location = New System.Drawing.Point(344, 179)
        Me.B_CLA.Name = "B_CLA"
        Me.B_CLA.Size = New System.Drawing.Size(20, 23)
        Me.B_CLA.TabIndex = 36
        Me.B_CLA.TabStop = False
        Me.B_CLA.UseVisualStyleBackColor = True
        '
        'L_CLA
        '
        Me.L_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CLA.Location = New System.Drawing.Point(12, 179)
        Me.L_CLA.Name = "L_CLA"
        Me.L_CLA.Size = New System.Drawing.Size(120, 23)
        Me.L_CLA.TabIndex = 34
        Me.L_CLA.Text = "Class ID"
        Me.L_CLA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CLA
        '
        Me.T_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA.Location = New System.Drawing.Point(138, 179)
        Me.T_CLA.MaxLength = 100
        Me.T_CLA.Name = "T_CLA"
        Me.T_CLA.Size = New System.Drawing.Size(200, 23)
        Me.T_CLA.TabIndex = 35
        '
        'L_ACC
        '
        Me.L_ACC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ACC.Location = New System.Drawing.Point(12, 121)
        Me.L_ACC.Name = "L_ACC"
        Me.L_ACC.Size = New System.Drawing.Size(120, 23)
        Me.L_ACC.TabIndex = 21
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
        Me.T_ACC.TabIndex = 22
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_PRINT, Me.M_COPY, Me.M_ACTION, Me.M_VIEW, Me.M_HISTORY, Me.M_TST, Me.M_ATTACH, Me.M_CLOSE})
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
        'M_COPY
        '
        Me.M_COPY.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_COPY_1, Me.M_COPY_2})
        Me.M_COPY.Name = "M_COPY"
        Me.M_COPY.Size = New System.Drawing.Size(46, 20)
        Me.M_COPY.Text = "Copy"
        '
        'M_COPY_1
        '
        Me.M_COPY_1.Name = "M_COPY_1"
        Me.M_COPY_1.Size = New System.Drawing.Size(144, 22)
        Me.M_COPY_1.Text = "Copy To New"
        '
        'M_COPY_2
        '
        Me.M_COPY_2.Name = "M_COPY_2"
        Me.M_COPY_2.Size = New System.Drawing.Size(144, 22)
        Me.M_COPY_2.Text = "Copy From"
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
        'M_HISTORY
        '
        Me.M_HISTORY.Name = "M_HISTORY"
        Me.M_HISTORY.Size = New System.Drawing.Size(111, 20)
        Me.M_HISTORY.Text = "Clearance History"
        '
        'M_TST
        '
        Me.M_TST.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_T1})
        Me.M_TST.Name = "M_TST"
        Me.M_TST.Size = New System.Drawing.Size(52, 20)
        Me.M_TST.Text = "Create"
        '
        'M_T1
        '
        Me.M_T1.Name = "M_T1"
        Me.M_T1.Size = New System.Drawing.Size(202, 22)
        Me.M_T1.Text = "Cash Advance Clearance"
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
        Me.T_PMT_REF.Location = New System.Drawing.Point(752, 150)
        Me.T_PMT_REF.MaxLength = 100
        Me.T_PMT_REF.Multiline = True
        Me.T_PMT_REF.Name = "T_PMT_REF"
        Me.T_PMT_REF.Size = New System.Drawing.Size(200, 52)
        Me.T_PMT_REF.TabIndex = 33
        Me.T_PMT_REF.Visible = False
        '
        'L_METH
        '
        Me.L_METH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_METH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_METH.Location = New System.Drawing.Point(626, 121)
        Me.L_METH.Name = "L_METH"
        Me.L_METH.Size = New System.Drawing.Size(120, 23)
        Me.L_METH.TabIndex = 25
        Me.L_METH.Text = "Payment Method"
        Me.L_METH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L_METH.Visible = False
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
        Me.L_DESC.Location = New System.Drawing.Point(12, 237)
        Me.L_DESC.Name = "L_DESC"
        Me.L_DESC.Size = New System.Drawing.Size(120, 23)
        Me.L_DESC.TabIndex = 42
        Me.L_DESC.Text = "Remark"
        Me.L_DESC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DESC
        '
        Me.T_DESC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC.Location = New System.Drawing.Point(138, 237)
        Me.T_DESC.MaxLength = 100
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.Size = New System.Drawing.Size(814, 23)
        Me.T_DESC.TabIndex = 43
        '
        'L_RF
        '
        Me.L_RF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_RF.Location = New System.Drawing.Point(12, 208)
        Me.L_RF.Name = "L_RF"
        Me.L_RF.Size = New System.Drawing.Size(120, 23)
        Me.L_RF.TabIndex = 38
        Me.L_RF.Text = "Amount"
        Me.L_RF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'T_EMP_NAME
        '
        Me.T_EMP_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_EMP_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_EMP_NAME.Location = New System.Drawing.Point(370, 92)
        Me.T_EMP_NAME.MaxLength = 1000
        Me.T_EMP_NAME.Name = "T_EMP_NAME"
        Me.T_EMP_NAME.ReadOnly = True
        Me.T_EMP_NAME.Size = New System.Drawing.Size(250, 23)
        Me.T_EMP_NAME.TabIndex = 18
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
        Me.B_EMP.Location = New System.Drawing.Point(344, 92)
        Me.B_EMP.Name = "B_EMP"
        Me.B_EMP.Size = New System.Drawing.Size(20, 23)
        Me.B_EMP.TabIndex = 17
        Me.B_EMP.TabStop = False
        Me.B_EMP.UseVisualStyleBackColor = True
        '
        'L_EMP
        '
        Me.L_EMP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_EMP.Location = New System.Drawing.Point(12, 92)
        Me.L_EMP.Name = "L_EMP"
        Me.L_EMP.Size = New System.Drawing.Size(120, 23)
        Me.L_EMP.TabIndex = 15
        Me.L_EMP.Text = "Employee ID"
        Me.L_EMP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_EMP
        '
        Me.T_EMP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_EMP.Location = New System.Drawing.Point(138, 92)
        Me.T_EMP.MaxLength = 100
        Me.T_EMP.Name = "T_EMP"
        Me.T_EMP.Size = New System.Drawing.Size(200, 23)
        Me.T_EMP.TabIndex = 16
        '
        'T_ACC_PRE_NAME
        '
        Me.T_ACC_PRE_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ACC_PRE_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC_PRE_NAME.Location = New System.Drawing.Point(370, 150)
        Me.T_ACC_PRE_NAME.MaxLength = 1000
        Me.T_ACC_PRE_NAME.Name = "T_ACC_PRE_NAME"
        Me.T_ACC_PRE_NAME.ReadOnly = True
        Me.T_ACC_PRE_NAME.Size = New System.Drawing.Size(250, 23)
        Me.T_ACC_PRE_NAME.TabIndex = 31
        Me.T_ACC_PRE_NAME.TabStop = False
        '
        'B_ACC_PRE
        '
        Me.B_ACC_PRE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_ACC_PRE.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_ACC_PRE.FlatAppearance.BorderSize = 0
        Me.B_ACC_PRE.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_ACC_PRE.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_ACC_PRE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_ACC_PRE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_ACC_PRE.Image = CType(resources.GetObject("B_ACC_PRE.Image"), System.Drawing.Image)
        Me.B_ACC_PRE.Location = New System.Drawing.Point(344, 150)
        Me.B_ACC_PRE.Name = "B_ACC_PRE"
        Me.B_ACC_PRE.Size = New System.Drawing.Size(20, 23)
        Me.B_ACC_PRE.TabIndex = 30
        Me.B_ACC_PRE.TabStop = False
        Me.B_ACC_PRE.UseVisualStyleBackColor = True
        '
        'L_ACC_PRE
        '
        Me.L_ACC_PRE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ACC_PRE.Location = New System.Drawing.Point(12, 150)
        Me.L_ACC_PRE.Name = "L_ACC_PRE"
        Me.L_ACC_PRE.Size = New System.Drawing.Size(120, 23)
        Me.L_ACC_PRE.TabIndex = 28
        Me.L_ACC_PRE.Text = "Advance Acc. ID"
        Me.L_ACC_PRE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ACC_PRE
        '
        Me.T_ACC_PRE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC_PRE.Location = New System.Drawing.Point(138, 150)
        Me.T_ACC_PRE.MaxLength = 100
        Me.T_ACC_PRE.Name = "T_ACC_PRE"
        Me.T_ACC_PRE.Size = New System.Drawing.Size(200, 23)
        Me.T_ACC_PRE.TabIndex = 29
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
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(626, 208)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 23)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Fun. Amount"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_RF_FUN
        '
        Me.T_RF_FUN.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_RF_FUN.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_RF_FUN.CustomTextBoxInputNumber = True
        Me.T_RF_FUN.CustomTextBoxInputNumberInteger = False
        Me.T_RF_FUN.CustomTextBoxReadOnly = True
        Me.T_RF_FUN.Location = New System.Drawing.Point(752, 208)
        Me.T_RF_FUN.Name = "T_RF_FUN"
        Me.T_RF_FUN.Size = New System.Drawing.Size(200, 23)
        Me.T_RF_FUN.TabIndex = 41
        '
        'T_RF
        '
        Me.T_RF.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_RF.CustomTextBoxInputNumber = True
        Me.T_RF.CustomTextBoxInputNumberInteger = False
        Me.T_RF.CustomTextBoxReadOnly = False
        Me.T_RF.Location = New System.Drawing.Point(138, 208)
        Me.T_RF.Name = "T_RF"
        Me.T_RF.Size = New System.Drawing.Size(200, 23)
        Me.T_RF.TabIndex = 39
        '
        'L_PMT_REF
        '
        Me.L_PMT_REF.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_PMT_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PMT_REF.Location = New System.Drawing.Point(626, 149)
        Me.L_PMT_REF.Name = "L_PMT_REF"
        Me.L_PMT_REF.Size = New System.Drawing.Size(120, 23)
        Me.L_PMT_REF.TabIndex = 32
        Me.L_PMT_REF.Text = "Payment Reference"
        Me.L_PMT_REF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L_PMT_REF.Visible = False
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
        Me.B_METH.Location = New System.Drawing.Point(932, 121)
        Me.B_METH.Name = "B_METH"
        Me.B_METH.Size = New System.Drawing.Size(20, 23)
        Me.B_METH.TabIndex = 27
        Me.B_METH.TabStop = False
        Me.B_METH.UseVisualStyleBackColor = True
        Me.B_METH.Visible = False
        '
        'T_METH
        '
        Me.T_METH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_METH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_METH.Location = New System.Drawing.Point(752, 121)
        Me.T_METH.MaxLength = 250
        Me.T_METH.Name = "T_METH"
        Me.T_METH.Size = New System.Drawing.Size(174, 23)
        Me.T_METH.TabIndex = 26
        Me.T_METH.Visible = False
        '
        'L_DUE
        '
        Me.L_DUE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_DUE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DUE.Location = New System.Drawing.Point(626, 92)
        Me.L_DUE.Name = "L_DUE"
        Me.L_DUE.Size = New System.Drawing.Size(120, 23)
        Me.L_DUE.TabIndex = 19
        Me.L_DUE.Text = "Date Clearance"
        Me.L_DUE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'D_DUE
        '
        Me.D_DUE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.D_DUE.CustomFormat = "dd-MMM-yyyy"
        Me.D_DUE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_DUE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DUE.Location = New System.Drawing.Point(752, 92)
        Me.D_DUE.Name = "D_DUE"
        Me.D_DUE.Size = New System.Drawing.Size(200, 23)
        Me.D_DUE.TabIndex = 20
        '
        'L_STATUS_PMT
        '
        Me.L_STATUS_PMT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_STATUS_PMT.ForeColor = System.Drawing.Color.Green
        Me.L_STATUS_PMT.Location = New System.Drawing.Point(520, 34)
        Me.L_STATUS_PMT.Name = "L_STATUS_PMT"
        Me.L_STATUS_PMT.Size = New System.Drawing.Size(100, 23)
        Me.L_STATUS_PMT.TabIndex = 46
        Me.L_STATUS_PMT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.B_RATE.Location = New System.Drawing.Point(248, 329)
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
        Me.L_RATE.Location = New System.Drawing.Point(12, 329)
        Me.L_RATE.Name = "L_RATE"
        Me.L_RATE.Size = New System.Drawing.Size(230, 23)
        Me.L_RATE.TabIndex = 101
        Me.L_RATE.Text = "Exchange Rate : 1 USD ="
        Me.L_RATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CB_CAR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 361)
        Me.Controls.Add(Me.B_RATE)
        Me.Controls.Add(Me.L_RATE)
        Me.Controls.Add(Me.L_DUE)
        Me.Controls.Add(Me.D_DUE)
        Me.Controls.Add(Me.B_METH)
        Me.Controls.Add(Me.T_METH)
        Me.Controls.Add(Me.L_PMT_REF)
        Me.Controls.Add(Me.T_RF_FUN)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.T_RF)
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
        Me.Controls.Add(Me.T_ACC_PRE_NAME)
        Me.Controls.Add(Me.B_ACC_PRE)
        Me.Controls.Add(Me.L_ACC_PRE)
        Me.Controls.Add(Me.T_ACC_PRE)
        Me.Controls.Add(Me.T_EMP_NAME)
        Me.Controls.Add(Me.B_EMP)
        Me.Controls.Add(Me.L_EMP)
        Me.Controls.Add(Me.T_EMP)
        Me.Controls.Add(Me.L_DATE)
        Me.Controls.Add(Me.D_DATE)
        Me.Controls.Add(Me.L_DESC)
        Me.Controls.Add(Me.T_DESC)
        Me.Controls.Add(Me.L_RF)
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
        Me.Controls.Add(Me.L_STATUS_PMT)
        Me.MinimumSize = New System.Drawing.Size(865, 350)
        Me.Name = "CB_CAR"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "CB_CAR"
        Me.Text = "Cash Advance Request"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
