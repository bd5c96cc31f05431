<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AP_IN_COST
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AP_IN_COST))
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.L_TYPE = New System.Windows.Forms.Label()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.T_AC = New System.Windows.Forms.TextBox()
        Me.L_AC = New System.Windows.Forms.Label()
        Me.T_VEN = New System.Windows.Forms.TextBox()
        Me.L_VEN = New System.Windows.Forms.Label()
        Me.B_VEN = New System.Windows.Forms.Button()
        Me.T_VEN_NAME = New System.Windows.Forms.TextBox()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.T_AC_TYPE = New System.Windows.Forms.TextBox()
        Me.B_AC = New System.Windows.Forms.Button()
        Me.L_AC_TYPE = New System.Windows.Forms.Label()
        Me.T_AC_TYPE_NAME = New System.Windows.Forms.TextBox()
        Me.B_ADD = New System.Windows.Forms.Button()
        Me.B_CLEAR = New System.Windows.Forms.Button()
        Me.T_TAC = New CustomClass.CustomTextBox()
        Me.L_TAC = New System.Windows.Forms.Label()
        Me.T_AC5 = New CustomClass.CustomTextBox()
        Me.L_AC5 = New System.Windows.Forms.Label()
        Me.T_AC4 = New CustomClass.CustomTextBox()
        Me.L_AC4 = New System.Windows.Forms.Label()
        Me.T_AC1 = New CustomClass.CustomTextBox()
        Me.L_AC1 = New System.Windows.Forms.Label()
        Me.T_AC2 = New CustomClass.CustomTextBox()
        Me.L_AC2 = New System.Windows.Forms.Label()
        Me.T_AC3 = New CustomClass.CustomTextBox()
        Me.L_AC3 = New System.Windows.Forms.Label()
        Me.T_UC = New CustomClass.CustomTextBox()
        Me.L_UC = New System.Windows.Forms.Label()
        Me.T_TC = New CustomClass.CustomTextBox()
        Me.L_TC = New System.Windows.Forms.Label()
        Me.T_TAC_FUN = New CustomClass.CustomTextBox()
        Me.L_TAC_FUN = New System.Windows.Forms.Label()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'C_TYPE
        '
        Me.C_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_TYPE.BackColor = System.Drawing.Color.White
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.ItemHeight = 15
        Me.C_TYPE.Items.AddRange(New Object() {"Value", "Quantity", "Percentage", "Custom"})
        Me.C_TYPE.Location = New System.Drawing.Point(138, 122)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_TYPE.TabIndex = 7
        '
        'L_TYPE
        '
        Me.L_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TYPE.Location = New System.Drawing.Point(12, 122)
        Me.L_TYPE.Name = "L_TYPE"
        Me.L_TYPE.Size = New System.Drawing.Size(120, 23)
        Me.L_TYPE.TabIndex = 6
        Me.L_TYPE.Text = "Calculate By"
        Me.L_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MAIN
        '
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_SAVE, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(884, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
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
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Khmer UI", 8.25!)
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Khmer UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV.DefaultCellStyle = DataGridViewCellStyle13
        Me.DGV.GridColor = System.Drawing.SystemColors.Control
        Me.DGV.IsDisplayRowNumber = True
        Me.DGV.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV.Location = New System.Drawing.Point(12, 180)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.DGV.RowHeadersWidth = 16
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 23
        Me.DGV.ShowButtonImage = Nothing
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(860, 282)
        Me.DGV.TabIndex = 10
        '
        'T_AC
        '
        Me.T_AC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AC.Location = New System.Drawing.Point(138, 151)
        Me.T_AC.MaxLength = 100
        Me.T_AC.Name = "T_AC"
        Me.T_AC.Size = New System.Drawing.Size(200, 23)
        Me.T_AC.TabIndex = 9
        '
        'L_AC
        '
        Me.L_AC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC.Location = New System.Drawing.Point(12, 151)
        Me.L_AC.Name = "L_AC"
        Me.L_AC.Size = New System.Drawing.Size(120, 23)
        Me.L_AC.TabIndex = 8
        Me.L_AC.Text = "Total Additional Cost"
        Me.L_AC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_VEN
        '
        Me.T_VEN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_VEN.Location = New System.Drawing.Point(126, 22)
        Me.T_VEN.MaxLength = 100
        Me.T_VEN.Name = "T_VEN"
        Me.T_VEN.ReadOnly = True
        Me.T_VEN.Size = New System.Drawing.Size(200, 23)
        Me.T_VEN.TabIndex = 7
        '
        'L_VEN
        '
        Me.L_VEN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_VEN.Location = New System.Drawing.Point(12, 22)
        Me.L_VEN.Name = "L_VEN"
        Me.L_VEN.Size = New System.Drawing.Size(108, 23)
        Me.L_VEN.TabIndex = 6
        Me.L_VEN.Text = "Vendor ID"
        Me.L_VEN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_VEN
        '
        Me.B_VEN.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_VEN.Enabled = False
        Me.B_VEN.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_VEN.FlatAppearance.BorderSize = 0
        Me.B_VEN.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_VEN.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_VEN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_VEN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_VEN.Image = CType(resources.GetObject("B_VEN.Image"), System.Drawing.Image)
        Me.B_VEN.Location = New System.Drawing.Point(332, 22)
        Me.B_VEN.Name = "B_VEN"
        Me.B_VEN.Size = New System.Drawing.Size(20, 23)
        Me.B_VEN.TabIndex = 8
        Me.B_VEN.TabStop = False
        Me.B_VEN.UseVisualStyleBackColor = True
        '
        'T_VEN_NAME
        '
        Me.T_VEN_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_VEN_NAME.Location = New System.Drawing.Point(358, 22)
        Me.T_VEN_NAME.MaxLength = 1000
        Me.T_VEN_NAME.Name = "T_VEN_NAME"
        Me.T_VEN_NAME.ReadOnly = True
        Me.T_VEN_NAME.Size = New System.Drawing.Size(247, 23)
        Me.T_VEN_NAME.TabIndex = 0
        Me.T_VEN_NAME.TabStop = False
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.T_VEN_NAME)
        Me.GB1.Controls.Add(Me.T_VEN)
        Me.GB1.Controls.Add(Me.B_VEN)
        Me.GB1.Controls.Add(Me.L_VEN)
        Me.GB1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB1.Location = New System.Drawing.Point(12, 27)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(860, 60)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        Me.GB1.Text = "Document Information"
        '
        'T_AC_TYPE
        '
        Me.T_AC_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AC_TYPE.Location = New System.Drawing.Point(138, 93)
        Me.T_AC_TYPE.MaxLength = 100
        Me.T_AC_TYPE.Name = "T_AC_TYPE"
        Me.T_AC_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.T_AC_TYPE.TabIndex = 3
        '
        'B_AC
        '
        Me.B_AC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_AC.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_AC.FlatAppearance.BorderSize = 0
        Me.B_AC.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_AC.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_AC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_AC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_AC.Image = CType(resources.GetObject("B_AC.Image"), System.Drawing.Image)
        Me.B_AC.Location = New System.Drawing.Point(344, 93)
        Me.B_AC.Name = "B_AC"
        Me.B_AC.Size = New System.Drawing.Size(20, 23)
        Me.B_AC.TabIndex = 4
        Me.B_AC.TabStop = False
        Me.B_AC.UseVisualStyleBackColor = True
        '
        'L_AC_TYPE
        '
        Me.L_AC_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC_TYPE.Location = New System.Drawing.Point(12, 93)
        Me.L_AC_TYPE.Name = "L_AC_TYPE"
        Me.L_AC_TYPE.Size = New System.Drawing.Size(120, 23)
        Me.L_AC_TYPE.TabIndex = 2
        Me.L_AC_TYPE.Text = "AC Type ID"
        Me.L_AC_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_AC_TYPE_NAME
        '
        Me.T_AC_TYPE_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AC_TYPE_NAME.Location = New System.Drawing.Point(370, 93)
        Me.T_AC_TYPE_NAME.MaxLength = 1000
        Me.T_AC_TYPE_NAME.Name = "T_AC_TYPE_NAME"
        Me.T_AC_TYPE_NAME.ReadOnly = True
        Me.T_AC_TYPE_NAME.Size = New System.Drawing.Size(247, 23)
        Me.T_AC_TYPE_NAME.TabIndex = 5
        Me.T_AC_TYPE_NAME.TabStop = False
        '
        'B_ADD
        '
        Me.B_ADD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_ADD.Location = New System.Drawing.Point(344, 151)
        Me.B_ADD.Name = "B_ADD"
        Me.B_ADD.Size = New System.Drawing.Size(140, 23)
        Me.B_ADD.TabIndex = 11
        Me.B_ADD.Text = "Update Additional Cost"
        Me.B_ADD.UseVisualStyleBackColor = True
        '
        'B_CLEAR
        '
        Me.B_CLEAR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CLEAR.Location = New System.Drawing.Point(490, 151)
        Me.B_CLEAR.Name = "B_CLEAR"
        Me.B_CLEAR.Size = New System.Drawing.Size(127, 23)
        Me.B_CLEAR.TabIndex = 12
        Me.B_CLEAR.Text = "Clear Additional Cost"
        Me.B_CLEAR.UseVisualStyleBackColor = True
        '
        'T_TAC
        '
        Me.T_TAC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_TAC.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_TAC.CustomTextBoxInputNumber = False
        Me.T_TAC.CustomTextBoxReadOnly = True
        Me.T_TAC.Location = New System.Drawing.Point(722, 497)
        Me.T_TAC.Name = "T_TAC"
        Me.T_TAC.Size = New System.Drawing.Size(150, 23)
        Me.T_TAC.TabIndex = 40
        '
        'L_TAC
        '
        Me.L_TAC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_TAC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TAC.Location = New System.Drawing.Point(598, 497)
        Me.L_TAC.Name = "L_TAC"
        Me.L_TAC.Size = New System.Drawing.Size(118, 23)
        Me.L_TAC.TabIndex = 39
        Me.L_TAC.Text = "Total Addi. Cost"
        Me.L_TAC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_AC5
        '
        Me.T_AC5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_AC5.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_AC5.CustomTextBoxInputNumber = False
        Me.T_AC5.CustomTextBoxReadOnly = True
        Me.T_AC5.Location = New System.Drawing.Point(442, 526)
        Me.T_AC5.Name = "T_AC5"
        Me.T_AC5.Size = New System.Drawing.Size(150, 23)
        Me.T_AC5.TabIndex = 42
        '
        'L_AC5
        '
        Me.L_AC5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_AC5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC5.Location = New System.Drawing.Point(318, 526)
        Me.L_AC5.Name = "L_AC5"
        Me.L_AC5.Size = New System.Drawing.Size(118, 23)
        Me.L_AC5.TabIndex = 41
        Me.L_AC5.Text = "AC5"
        Me.L_AC5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_AC4
        '
        Me.T_AC4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_AC4.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_AC4.CustomTextBoxInputNumber = False
        Me.T_AC4.CustomTextBoxReadOnly = True
        Me.T_AC4.Location = New System.Drawing.Point(442, 497)
        Me.T_AC4.Name = "T_AC4"
        Me.T_AC4.Size = New System.Drawing.Size(150, 23)
        Me.T_AC4.TabIndex = 44
        '
        'L_AC4
        '
        Me.L_AC4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_AC4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC4.Location = New System.Drawing.Point(318, 497)
        Me.L_AC4.Name = "L_AC4"
        Me.L_AC4.Size = New System.Drawing.Size(118, 23)
        Me.L_AC4.TabIndex = 43
        Me.L_AC4.Text = "AC4"
        Me.L_AC4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_AC1
        '
        Me.T_AC1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_AC1.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_AC1.CustomTextBoxInputNumber = False
        Me.T_AC1.CustomTextBoxReadOnly = True
        Me.T_AC1.Location = New System.Drawing.Point(162, 497)
        Me.T_AC1.Name = "T_AC1"
        Me.T_AC1.Size = New System.Drawing.Size(150, 23)
        Me.T_AC1.TabIndex = 50
        '
        'L_AC1
        '
        Me.L_AC1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_AC1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC1.Location = New System.Drawing.Point(38, 497)
        Me.L_AC1.Name = "L_AC1"
        Me.L_AC1.Size = New System.Drawing.Size(118, 23)
        Me.L_AC1.TabIndex = 49
        Me.L_AC1.Text = "AC1"
        Me.L_AC1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_AC2
        '
        Me.T_AC2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_AC2.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_AC2.CustomTextBoxInputNumber = False
        Me.T_AC2.CustomTextBoxReadOnly = True
        Me.T_AC2.Location = New System.Drawing.Point(162, 526)
        Me.T_AC2.Name = "T_AC2"
        Me.T_AC2.Size = New System.Drawing.Size(150, 23)
        Me.T_AC2.TabIndex = 48
        '
        'L_AC2
        '
        Me.L_AC2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_AC2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC2.Location = New System.Drawing.Point(38, 526)
        Me.L_AC2.Name = "L_AC2"
        Me.L_AC2.Size = New System.Drawing.Size(118, 23)
        Me.L_AC2.TabIndex = 47
        Me.L_AC2.Text = "AC2"
        Me.L_AC2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_AC3
        '
        Me.T_AC3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_AC3.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_AC3.CustomTextBoxInputNumber = False
        Me.T_AC3.CustomTextBoxReadOnly = True
        Me.T_AC3.Location = New System.Drawing.Point(442, 468)
        Me.T_AC3.Name = "T_AC3"
        Me.T_AC3.Size = New System.Drawing.Size(150, 23)
        Me.T_AC3.TabIndex = 46
        '
        'L_AC3
        '
        Me.L_AC3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_AC3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AC3.Location = New System.Drawing.Point(318, 468)
        Me.L_AC3.Name = "L_AC3"
        Me.L_AC3.Size = New System.Drawing.Size(118, 23)
        Me.L_AC3.TabIndex = 45
        Me.L_AC3.Text = "AC3"
        Me.L_AC3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_UC
        '
        Me.T_UC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_UC.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_UC.CustomTextBoxInputNumber = False
        Me.T_UC.CustomTextBoxReadOnly = True
        Me.T_UC.Location = New System.Drawing.Point(162, 468)
        Me.T_UC.Name = "T_UC"
        Me.T_UC.Size = New System.Drawing.Size(150, 23)
        Me.T_UC.TabIndex = 52
        '
        'L_UC
        '
        Me.L_UC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_UC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_UC.Location = New System.Drawing.Point(38, 468)
        Me.L_UC.Name = "L_UC"
        Me.L_UC.Size = New System.Drawing.Size(118, 23)
        Me.L_UC.TabIndex = 51
        Me.L_UC.Text = "Total Purchase Cost"
        Me.L_UC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_TC
        '
        Me.T_TC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_TC.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_TC.CustomTextBoxInputNumber = False
        Me.T_TC.CustomTextBoxReadOnly = True
        Me.T_TC.Location = New System.Drawing.Point(722, 526)
        Me.T_TC.Name = "T_TC"
        Me.T_TC.Size = New System.Drawing.Size(150, 23)
        Me.T_TC.TabIndex = 56
        '
        'L_TC
        '
        Me.L_TC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_TC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TC.Location = New System.Drawing.Point(598, 526)
        Me.L_TC.Name = "L_TC"
        Me.L_TC.Size = New System.Drawing.Size(118, 23)
        Me.L_TC.TabIndex = 55
        Me.L_TC.Text = "Total Cost"
        Me.L_TC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_TAC_FUN
        '
        Me.T_TAC_FUN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_TAC_FUN.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_TAC_FUN.CustomTextBoxInputNumber = False
        Me.T_TAC_FUN.CustomTextBoxReadOnly = True
        Me.T_TAC_FUN.Location = New System.Drawing.Point(722, 468)
        Me.T_TAC_FUN.Name = "T_TAC_FUN"
        Me.T_TAC_FUN.Size = New System.Drawing.Size(150, 23)
        Me.T_TAC_FUN.TabIndex = 58
        '
        'L_TAC_FUN
        '
        Me.L_TAC_FUN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_TAC_FUN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TAC_FUN.Location = New System.Drawing.Point(598, 468)
        Me.L_TAC_FUN.Name = "L_TAC_FUN"
        Me.L_TAC_FUN.Size = New System.Drawing.Size(118, 23)
        Me.L_TAC_FUN.TabIndex = 57
        Me.L_TAC_FUN.Text = "Total Fun. Addi. Cost"
        Me.L_TAC_FUN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AP_IN_COST
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.T_TAC_FUN)
        Me.Controls.Add(Me.L_TAC_FUN)
        Me.Controls.Add(Me.T_TC)
        Me.Controls.Add(Me.L_TC)
        Me.Controls.Add(Me.T_UC)
        Me.Controls.Add(Me.L_UC)
        Me.Controls.Add(Me.T_AC1)
        Me.Controls.Add(Me.L_AC1)
        Me.Controls.Add(Me.T_AC2)
        Me.Controls.Add(Me.L_AC2)
        Me.Controls.Add(Me.T_AC3)
        Me.Controls.Add(Me.L_AC3)
        Me.Controls.Add(Me.T_AC4)
        Me.Controls.Add(Me.L_AC4)
        Me.Controls.Add(Me.T_AC5)
        Me.Controls.Add(Me.L_AC5)
        Me.Controls.Add(Me.T_TAC)
        Me.Controls.Add(Me.L_TAC)
        Me.Controls.Add(Me.B_CLEAR)
        Me.Controls.Add(Me.B_ADD)
        Me.Controls.Add(Me.T_AC_TYPE_NAME)
        Me.Controls.Add(Me.T_AC_TYPE)
        Me.Controls.Add(Me.B_AC)
        Me.Controls.Add(Me.L_AC_TYPE)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.L_AC)
        Me.Controls.Add(Me.T_AC)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.L_TYPE)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.DGV)
        Me.DoubleBuffered = True
        Me.Name = "AP_IN_COST"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Cost"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents C_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents L_TYPE As System.Windows.Forms.Label
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents T_AC As System.Windows.Forms.TextBox
    Friend WithEvents L_AC As System.Windows.Forms.Label
    Public WithEvents T_VEN As System.Windows.Forms.TextBox
    Public WithEvents L_VEN As System.Windows.Forms.Label
    Public WithEvents B_VEN As System.Windows.Forms.Button
    Public WithEvents T_VEN_NAME As System.Windows.Forms.TextBox
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Public WithEvents T_AC_TYPE As System.Windows.Forms.TextBox
    Public WithEvents B_AC As System.Windows.Forms.Button
    Public WithEvents L_AC_TYPE As System.Windows.Forms.Label
    Public WithEvents T_AC_TYPE_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_ADD As System.Windows.Forms.Button
    Friend WithEvents B_CLEAR As System.Windows.Forms.Button
    Friend WithEvents T_TAC As CustomClass.CustomTextBox
    Friend WithEvents L_TAC As System.Windows.Forms.Label
    Friend WithEvents T_AC5 As CustomClass.CustomTextBox
    Friend WithEvents L_AC5 As System.Windows.Forms.Label
    Friend WithEvents T_AC4 As CustomClass.CustomTextBox
    Friend WithEvents L_AC4 As System.Windows.Forms.Label
    Friend WithEvents T_AC1 As CustomClass.CustomTextBox
    Friend WithEvents L_AC1 As System.Windows.Forms.Label
    Friend WithEvents T_AC2 As CustomClass.CustomTextBox
    Friend WithEvents L_AC2 As System.Windows.Forms.Label
    Friend WithEvents T_AC3 As CustomClass.CustomTextBox
    Friend WithEvents L_AC3 As System.Windows.Forms.Label
    Friend WithEvents T_UC As CustomClass.CustomTextBox
    Friend WithEvents L_UC As System.Windows.Forms.Label
    Friend WithEvents T_TC As CustomClass.CustomTextBox
    Friend WithEvents L_TC As System.Windows.Forms.Label
    Friend WithEvents T_TAC_FUN As CustomClass.CustomTextBox
    Friend WithEvents L_TAC_FUN As System.Windows.Forms.Label
End Class
