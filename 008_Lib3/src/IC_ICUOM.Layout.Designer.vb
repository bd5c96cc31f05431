Partial Class IC_ICUOM
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IC_ICUOM))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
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
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_Id = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.L_TransType = New System.Windows.Forms.Label()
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
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.T_CLA_NAME = New System.Windows.Forms.TextBox()
        Me.B_CLA = New System.Windows.Forms.Button()
        Me.L_CLA = New System.Windows.Forms.Label()
        Me.T_CLA = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.T_QOH_ALL = New System.Windows.Forms.Label()
        Me.T_QOH = New System.Windows.Forms.Label()
        Me.L_QTY = New System.Windows.Forms.Label()
        Me.T_LOC_ALL = New System.Windows.Forms.Label()
        Me.T_LOC = New System.Windows.Forms.Label()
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
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_PRINT, Me.M_COPY, Me.M_ACTION, Me.M_VIEW, Me.M_ATTACH, Me.M_CLOSE})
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
        Me.M_COPY.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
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
        Me.M_VIEW.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.J), System.Windows.Forms.Keys)
        Me.M_VIEW.Size = New System.Drawing.Size(87, 20)
        Me.M_VIEW.Text = "View Journal"
        '
        'M_ATTACH
        '
        Me.M_ATTACH.Name = "M_ATTACH"
        Me.M_ATTACH.Size = New System.Drawing.Size(87, 20)
        Me.M_ATTACH.Text = "Attachments"
        Me.M_ATTACH.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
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
        Me.C_TYPE.Items.AddRange(New Object() {"Inventory UOM Conversion"})
        Me.C_TYPE.Location = New System.Drawing.Point(138, 63)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_TYPE.TabIndex = 12
        '
        'L_TransType
        '
        Me.L_TransType.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TransType.Location = New System.Drawing.Point(12, 63)
        Me.L_TransType.Name = "L_TransType"
        Me.L_TransType.Size = New System.Drawing.Size(120, 23)
        Me.L_TransType.TabIndex = 11
        Me.L_TransType.Text = "Type"
        Me.L_TransType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.L_Reference.TabIndex = 13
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
        Me.T_REF.TabIndex = 14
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
        'L_TransDate
        '
        Me.L_TransDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_TransDate.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TransDate.Location = New System.Drawing.Point(626, 34)
        Me.L_TransDate.Name = "L_TransDate"
        Me.L_TransDate.Size = New System.Drawing.Size(120, 23)
        Me.L_TransDate.TabIndex = 9
        Me.L_TransDate.Text = "Date"
        Me.L_TransDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_Rem
        '
        Me.L_Rem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Rem.Location = New System.Drawing.Point(12, 121)
        Me.L_Rem.Name = "L_Rem"
        Me.L_Rem.Size = New System.Drawing.Size(120, 23)
        Me.L_Rem.TabIndex = 19
        Me.L_Rem.Text = "Remark"
        Me.L_Rem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_REM
        '
        Me.T_REM.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_REM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REM.Location = New System.Drawing.Point(138, 121)
        Me.T_REM.MaxLength = 2000
        Me.T_REM.Name = "T_REM"
        Me.T_REM.Size = New System.Drawing.Size(814, 23)
        Me.T_REM.TabIndex = 20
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
        'DGV
        '
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV.DefaultCellStyle = DataGridViewCellStyle5
        Me.DGV.GridColor = System.Drawing.SystemColors.Control
        Me.DGV.IsAllowUserToDeleteCells = True
        Me.DGV.IsDisplayRowNumber = True
        Me.DGV.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV.Location = New System.Drawing.Point(12, 150)
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle6.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 23
        Me.DGV.ShowButtonImage = CType(resources.GetObject("DGV.ShowButtonImage"), System.Drawing.Image)
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(940, 421)
        Me.DGV.TabIndex = 21
        '
        'T_CLA_NAME
        '
        Me.T_CLA_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_CLA_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA_NAME.Location = New System.Drawing.Point(370, 92)
        Me.T_CLA_NAME.MaxLength = 1000
        Me.T_CLA_NAME.Name = "T_CLA_NAME"
        Me.T_CLA_NAME.ReadOnly = True
        Me.T_CLA_NAME.Size = New System.Drawing.Size(582, 23)
        Me.T_CLA_NAME.TabIndex = 18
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
        Me.B_CLA.Location = New System.Drawing.Point(344, 92)
        Me.B_CLA.Name = "B_CLA"
        Me.B_CLA.Size = New System.Drawing.Size(20, 23)
        Me.B_CLA.TabIndex = 17
        Me.B_CLA.TabStop = False
        Me.B_CLA.UseVisualStyleBackColor = True
        '
        'L_CLA
        '
        Me.L_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CLA.Location = New System.Drawing.Point(12, 92)
        Me.L_CLA.Name = "L_CLA"
        Me.L_CLA.Size = New System.Drawing.Size(120, 23)
        Me.L_CLA.TabIndex = 15
        Me.L_CLA.Text = "Class ID"
        Me.L_CLA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CLA
        '
        Me.T_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA.Location = New System.Drawing.Point(138, 92)
        Me.T_CLA.MaxLength = 100
        Me.T_CLA.Name = "T_CLA"
        Me.T_CLA.Size = New System.Drawing.Size(200, 23)
        Me.T_CLA.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(138, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(2, 23)
        Me.Label4.TabIndex = 59
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Red
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(138, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(2, 23)
        Me.Label1.TabIndex = 60
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.GB1.Location = New System.Drawing.Point(12, 577)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(940, 72)
        Me.GB1.TabIndex = 96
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
        'IC_ICUOM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 661)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.T_CLA_NAME)
        Me.Controls.Add(Me.B_CLA)
        Me.Controls.Add(Me.L_CLA)
        Me.Controls.Add(Me.T_CLA)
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
        Me.Controls.Add(Me.L_TransType)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.L_Id)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.DGV)
        Me.MinimumSize = New System.Drawing.Size(865, 500)
        Me.Name = "IC_ICUOM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "IC_ICUOM"
        Me.Text = "Inventory UOM Conversion"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
