<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AR_IN_PY_SD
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AR_IN_PY_SD))
        Me.T_ACC_NAME = New System.Windows.Forms.TextBox()
        Me.B_ACC = New System.Windows.Forms.Button()
        Me.T_CLA_NAME = New System.Windows.Forms.TextBox()
        Me.B_CLA = New System.Windows.Forms.Button()
        Me.L_CLA = New System.Windows.Forms.Label()
        Me.T_CLA = New System.Windows.Forms.TextBox()
        Me.L_ACC = New System.Windows.Forms.Label()
        Me.T_ACC = New System.Windows.Forms.TextBox()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_PMT_REF = New System.Windows.Forms.TextBox()
        Me.L_PMT = New System.Windows.Forms.Label()
        Me.L_REF = New System.Windows.Forms.Label()
        Me.T_REF = New System.Windows.Forms.TextBox()
        Me.L_AMT_INTEREST = New System.Windows.Forms.Label()
        Me.L_DESC = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.L_AMT_PRICIPAL = New System.Windows.Forms.Label()
        Me.C_PREFIX = New System.Windows.Forms.ComboBox()
        Me.L_TransDate = New System.Windows.Forms.Label()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.T_AMT_INTEREST = New CustomClass.CustomTextBox()
        Me.T_AMT_PRICIPAL = New CustomClass.CustomTextBox()
        Me.B_METH = New System.Windows.Forms.Button()
        Me.T_METH = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.T_INTEREST_NAME = New System.Windows.Forms.TextBox()
        Me.B_INTEREST = New System.Windows.Forms.Button()
        Me.L_INTEREST = New System.Windows.Forms.Label()
        Me.T_INTEREST = New System.Windows.Forms.TextBox()
        Me.T_PENALTY_NAME = New System.Windows.Forms.TextBox()
        Me.B_PENALTY = New System.Windows.Forms.Button()
        Me.L_PENALTY = New System.Windows.Forms.Label()
        Me.T_PENALTY = New System.Windows.Forms.TextBox()
        Me.T_AMT_PENALTY = New CustomClass.CustomTextBox()
        Me.L_AMT_PENALTY = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.T_NUM = New CustomClass.CustomTextBox()
        Me.T_AMT_TOTAL = New CustomClass.CustomTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.K_PAY = New System.Windows.Forms.CheckBox()
        Me.T_AMT_ROUNDING = New CustomClass.CustomTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.T_ROUNDING_NAME = New System.Windows.Forms.TextBox()
        Me.B_ROUNDING = New System.Windows.Forms.Button()
        Me.L_ROUNDING = New System.Windows.Forms.Label()
        Me.T_ROUNDING = New System.Windows.Forms.TextBox()
        Me.T_AMT_WAVE = New CustomClass.CustomTextBox()
        Me.L_AMT_WAVE = New System.Windows.Forms.Label()
        Me.T_EMP_NAME = New System.Windows.Forms.TextBox()
        Me.B_EMP = New System.Windows.Forms.Button()
        Me.L_EMP = New System.Windows.Forms.Label()
        Me.T_EMP = New System.Windows.Forms.TextBox()
        Me.MAIN.SuspendLayout()
        Me.SuspendLayout()
        '
        'T_ACC_NAME
        '
        Me.T_ACC_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ACC_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC_NAME.Location = New System.Drawing.Point(370, 150)
        Me.T_ACC_NAME.MaxLength = 1000
        Me.T_ACC_NAME.Name = "T_ACC_NAME"
        Me.T_ACC_NAME.ReadOnly = True
        Me.T_ACC_NAME.Size = New System.Drawing.Size(322, 23)
        Me.T_ACC_NAME.TabIndex = 17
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
        Me.B_ACC.Location = New System.Drawing.Point(344, 150)
        Me.B_ACC.Name = "B_ACC"
        Me.B_ACC.Size = New System.Drawing.Size(20, 23)
        Me.B_ACC.TabIndex = 16
        Me.B_ACC.TabStop = False
        Me.B_ACC.UseVisualStyleBackColor = True
        '
        'T_CLA_NAME
        '
        Me.T_CLA_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_CLA_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA_NAME.Location = New System.Drawing.Point(370, 295)
        Me.T_CLA_NAME.MaxLength = 1000
        Me.T_CLA_NAME.Name = "T_CLA_NAME"
        Me.T_CLA_NAME.ReadOnly = True
        Me.T_CLA_NAME.Size = New System.Drawing.Size(322, 23)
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
        Me.B_CLA.Location = New System.Drawing.Point(344, 295)
        Me.B_CLA.Name = "B_CLA"
        Me.B_CLA.Size = New System.Drawing.Size(20, 23)
        Me.B_CLA.TabIndex = 36
        Me.B_CLA.TabStop = False
        Me.B_CLA.UseVisualStyleBackColor = True
        '
        'L_CLA
        '
        Me.L_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CLA.Location = New System.Drawing.Point(12, 295)
        Me.L_CLA.Name = "L_CLA"
        Me.L_CLA.Size = New System.Drawing.Size(120, 23)
        Me.L_CLA.TabIndex = 34
        Me.L_CLA.Text = "Class ID"
        Me.L_CLA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CLA
        '
        Me.T_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA.Location = New System.Drawing.Point(138, 295)
        Me.T_CLA.MaxLength = 100
        Me.T_CLA.Name = "T_CLA"
        Me.T_CLA.Size = New System.Drawing.Size(200, 23)
        Me.T_CLA.TabIndex = 35
        '
        'L_ACC
        '
        Me.L_ACC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ACC.Location = New System.Drawing.Point(12, 150)
        Me.L_ACC.Name = "L_ACC"
        Me.L_ACC.Size = New System.Drawing.Size(120, 23)
        Me.L_ACC.TabIndex = 14
        Me.L_ACC.Text = "Cash / Bank Account"
        Me.L_ACC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ACC
        '
        Me.T_ACC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC.Location = New System.Drawing.Point(138, 150)
        Me.T_ACC.MaxLength = 100
        Me.T_ACC.Name = "T_ACC"
        Me.T_ACC.Size = New System.Drawing.Size(200, 23)
        Me.T_ACC.TabIndex = 16
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_SAVE, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(704, 24)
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
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'T_PMT_REF
        '
        Me.T_PMT_REF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_PMT_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PMT_REF.Location = New System.Drawing.Point(370, 121)
        Me.T_PMT_REF.MaxLength = 100
        Me.T_PMT_REF.Name = "T_PMT_REF"
        Me.T_PMT_REF.Size = New System.Drawing.Size(322, 23)
        Me.T_PMT_REF.TabIndex = 13
        '
        'L_PMT
        '
        Me.L_PMT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PMT.Location = New System.Drawing.Point(12, 121)
        Me.L_PMT.Name = "L_PMT"
        Me.L_PMT.Size = New System.Drawing.Size(120, 23)
        Me.L_PMT.TabIndex = 10
        Me.L_PMT.Text = "Payment Method"
        Me.L_PMT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_REF
        '
        Me.L_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_REF.Location = New System.Drawing.Point(12, 92)
        Me.L_REF.Name = "L_REF"
        Me.L_REF.Size = New System.Drawing.Size(120, 23)
        Me.L_REF.TabIndex = 8
        Me.L_REF.Text = "Reference"
        Me.L_REF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_REF
        '
        Me.T_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REF.Location = New System.Drawing.Point(138, 92)
        Me.T_REF.MaxLength = 100
        Me.T_REF.Name = "T_REF"
        Me.T_REF.Size = New System.Drawing.Size(200, 23)
        Me.T_REF.TabIndex = 9
        '
        'L_AMT_INTEREST
        '
        Me.L_AMT_INTEREST.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AMT_INTEREST.Location = New System.Drawing.Point(367, 353)
        Me.L_AMT_INTEREST.Name = "L_AMT_INTEREST"
        Me.L_AMT_INTEREST.Size = New System.Drawing.Size(118, 23)
        Me.L_AMT_INTEREST.TabIndex = 44
        Me.L_AMT_INTEREST.Text = "Interest (I)"
        Me.L_AMT_INTEREST.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_DESC
        '
        Me.L_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DESC.Location = New System.Drawing.Point(11, 440)
        Me.L_DESC.Name = "L_DESC"
        Me.L_DESC.Size = New System.Drawing.Size(120, 23)
        Me.L_DESC.TabIndex = 52
        Me.L_DESC.Text = "Remark"
        Me.L_DESC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DESC
        '
        Me.T_DESC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC.Location = New System.Drawing.Point(137, 440)
        Me.T_DESC.MaxLength = 2000
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.Size = New System.Drawing.Size(553, 23)
        Me.T_DESC.TabIndex = 53
        '
        'L_AMT_PRICIPAL
        '
        Me.L_AMT_PRICIPAL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AMT_PRICIPAL.Location = New System.Drawing.Point(12, 353)
        Me.L_AMT_PRICIPAL.Name = "L_AMT_PRICIPAL"
        Me.L_AMT_PRICIPAL.Size = New System.Drawing.Size(120, 23)
        Me.L_AMT_PRICIPAL.TabIndex = 42
        Me.L_AMT_PRICIPAL.Text = "Principal (P)"
        Me.L_AMT_PRICIPAL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_PREFIX
        '
        Me.C_PREFIX.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PREFIX.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PREFIX.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PREFIX.FormattingEnabled = True
        Me.C_PREFIX.Location = New System.Drawing.Point(138, 34)
        Me.C_PREFIX.MaximumSize = New System.Drawing.Size(250, 0)
        Me.C_PREFIX.MinimumSize = New System.Drawing.Size(135, 0)
        Me.C_PREFIX.Name = "C_PREFIX"
        Me.C_PREFIX.Size = New System.Drawing.Size(200, 23)
        Me.C_PREFIX.TabIndex = 3
        '
        'L_TransDate
        '
        Me.L_TransDate.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TransDate.Location = New System.Drawing.Point(12, 63)
        Me.L_TransDate.Name = "L_TransDate"
        Me.L_TransDate.Size = New System.Drawing.Size(120, 23)
        Me.L_TransDate.TabIndex = 5
        Me.L_TransDate.Text = "Date"
        Me.L_TransDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'D_DATE
        '
        Me.D_DATE.CustomFormat = "dd-MMM-yyyy"
        Me.D_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_DATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DATE.Location = New System.Drawing.Point(138, 63)
        Me.D_DATE.Name = "D_DATE"
        Me.D_DATE.Size = New System.Drawing.Size(200, 23)
        Me.D_DATE.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Prefix Number"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ID
        '
        Me.T_ID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(344, 34)
        Me.T_ID.MaxLength = 1000
        Me.T_ID.Name = "T_ID"
        Me.T_ID.ReadOnly = True
        Me.T_ID.Size = New System.Drawing.Size(348, 23)
        Me.T_ID.TabIndex = 4
        Me.T_ID.TabStop = False
        '
        'T_AMT_INTEREST
        '
        Me.T_AMT_INTEREST.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_AMT_INTEREST.CustomTextBoxInputNumber = True
        Me.T_AMT_INTEREST.CustomTextBoxInputNumberInteger = False
        Me.T_AMT_INTEREST.CustomTextBoxReadOnly = False
        Me.T_AMT_INTEREST.Location = New System.Drawing.Point(491, 353)
        Me.T_AMT_INTEREST.Name = "T_AMT_INTEREST"
        Me.T_AMT_INTEREST.Size = New System.Drawing.Size(200, 23)
        Me.T_AMT_INTEREST.TabIndex = 45
        '
        'T_AMT_PRICIPAL
        '
        Me.T_AMT_PRICIPAL.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_AMT_PRICIPAL.CustomTextBoxInputNumber = True
        Me.T_AMT_PRICIPAL.CustomTextBoxInputNumberInteger = False
        Me.T_AMT_PRICIPAL.CustomTextBoxReadOnly = False
        Me.T_AMT_PRICIPAL.Location = New System.Drawing.Point(138, 353)
        Me.T_AMT_PRICIPAL.Name = "T_AMT_PRICIPAL"
        Me.T_AMT_PRICIPAL.Size = New System.Drawing.Size(200, 23)
        Me.T_AMT_PRICIPAL.TabIndex = 43
        '
        'B_METH
        '
        Me.B_METH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_METH.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_METH.FlatAppearance.BorderSize = 0
        Me.B_METH.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_METH.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_METH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_METH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_METH.Image = CType(resources.GetObject("B_METH.Image"), System.Drawing.Image)
        Me.B_METH.Location = New System.Drawing.Point(344, 121)
        Me.B_METH.Name = "B_METH"
        Me.B_METH.Size = New System.Drawing.Size(20, 23)
        Me.B_METH.TabIndex = 12
        Me.B_METH.TabStop = False
        Me.B_METH.UseVisualStyleBackColor = True
        '
        'T_METH
        '
        Me.T_METH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_METH.Location = New System.Drawing.Point(138, 121)
        Me.T_METH.MaxLength = 250
        Me.T_METH.Name = "T_METH"
        Me.T_METH.Size = New System.Drawing.Size(200, 23)
        Me.T_METH.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(138, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(2, 23)
        Me.Label4.TabIndex = 2
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Red
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(138, 150)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(2, 23)
        Me.Label2.TabIndex = 15
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_INTEREST_NAME
        '
        Me.T_INTEREST_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_INTEREST_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_INTEREST_NAME.Location = New System.Drawing.Point(370, 179)
        Me.T_INTEREST_NAME.MaxLength = 1000
        Me.T_INTEREST_NAME.Name = "T_INTEREST_NAME"
        Me.T_INTEREST_NAME.ReadOnly = True
        Me.T_INTEREST_NAME.Size = New System.Drawing.Size(322, 23)
        Me.T_INTEREST_NAME.TabIndex = 21
        Me.T_INTEREST_NAME.TabStop = False
        '
        'B_INTEREST
        '
        Me.B_INTEREST.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_INTEREST.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_INTEREST.FlatAppearance.BorderSize = 0
        Me.B_INTEREST.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_INTEREST.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_INTEREST.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_INTEREST.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_INTEREST.Image = CType(resources.GetObject("B_INTEREST.Image"), System.Drawing.Image)
        Me.B_INTEREST.Location = New System.Drawing.Point(344, 179)
        Me.B_INTEREST.Name = "B_INTEREST"
        Me.B_INTEREST.Size = New System.Drawing.Size(20, 23)
        Me.B_INTEREST.TabIndex = 20
        Me.B_INTEREST.TabStop = False
        Me.B_INTEREST.UseVisualStyleBackColor = True
        '
        'L_INTEREST
        '
        Me.L_INTEREST.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_INTEREST.Location = New System.Drawing.Point(12, 179)
        Me.L_INTEREST.Name = "L_INTEREST"
        Me.L_INTEREST.Size = New System.Drawing.Size(120, 23)
        Me.L_INTEREST.TabIndex = 18
        Me.L_INTEREST.Text = "Interest Account"
        Me.L_INTEREST.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_INTEREST
        '
        Me.T_INTEREST.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_INTEREST.Location = New System.Drawing.Point(138, 179)
        Me.T_INTEREST.MaxLength = 100
        Me.T_INTEREST.Name = "T_INTEREST"
        Me.T_INTEREST.Size = New System.Drawing.Size(200, 23)
        Me.T_INTEREST.TabIndex = 19
        '
        'T_PENALTY_NAME
        '
        Me.T_PENALTY_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_PENALTY_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PENALTY_NAME.Location = New System.Drawing.Point(370, 208)
        Me.T_PENALTY_NAME.MaxLength = 1000
        Me.T_PENALTY_NAME.Name = "T_PENALTY_NAME"
        Me.T_PENALTY_NAME.ReadOnly = True
        Me.T_PENALTY_NAME.Size = New System.Drawing.Size(322, 23)
        Me.T_PENALTY_NAME.TabIndex = 25
        Me.T_PENALTY_NAME.TabStop = False
        '
        'B_PENALTY
        '
        Me.B_PENALTY.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_PENALTY.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_PENALTY.FlatAppearance.BorderSize = 0
        Me.B_PENALTY.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_PENALTY.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_PENALTY.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_PENALTY.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_PENALTY.Image = CType(resources.GetObject("B_PENALTY.Image"), System.Drawing.Image)
        Me.B_PENALTY.Location = New System.Drawing.Point(344, 208)
        Me.B_PENALTY.Name = "B_PENALTY"
        Me.B_PENALTY.Size = New System.Drawing.Size(20, 23)
        Me.B_PENALTY.TabIndex = 24
        Me.B_PENALTY.TabStop = False
        Me.B_PENALTY.UseVisualStyleBackColor = True
        '
        'L_PENALTY
        '
        Me.L_PENALTY.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PENALTY.Location = New System.Drawing.Point(12, 208)
        Me.L_PENALTY.Name = "L_PENALTY"
        Me.L_PENALTY.Size = New System.Drawing.Size(120, 23)
        Me.L_PENALTY.TabIndex = 22
        Me.L_PENALTY.Text = "Penalty Account"
        Me.L_PENALTY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PENALTY
        '
        Me.T_PENALTY.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PENALTY.Location = New System.Drawing.Point(138, 208)
        Me.T_PENALTY.MaxLength = 100
        Me.T_PENALTY.Name = "T_PENALTY"
        Me.T_PENALTY.Size = New System.Drawing.Size(200, 23)
        Me.T_PENALTY.TabIndex = 23
        '
        'T_AMT_PENALTY
        '
        Me.T_AMT_PENALTY.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_AMT_PENALTY.CustomTextBoxInputNumber = True
        Me.T_AMT_PENALTY.CustomTextBoxInputNumberInteger = False
        Me.T_AMT_PENALTY.CustomTextBoxReadOnly = False
        Me.T_AMT_PENALTY.Location = New System.Drawing.Point(137, 382)
        Me.T_AMT_PENALTY.Name = "T_AMT_PENALTY"
        Me.T_AMT_PENALTY.Size = New System.Drawing.Size(201, 23)
        Me.T_AMT_PENALTY.TabIndex = 47
        '
        'L_AMT_PENALTY
        '
        Me.L_AMT_PENALTY.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AMT_PENALTY.Location = New System.Drawing.Point(12, 382)
        Me.L_AMT_PENALTY.Name = "L_AMT_PENALTY"
        Me.L_AMT_PENALTY.Size = New System.Drawing.Size(120, 23)
        Me.L_AMT_PENALTY.TabIndex = 46
        Me.L_AMT_PENALTY.Text = "Penalty"
        Me.L_AMT_PENALTY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 324)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 23)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "Payment No."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_NUM
        '
        Me.T_NUM.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.T_NUM.CustomTextBoxInputNumber = False
        Me.T_NUM.CustomTextBoxInputNumberInteger = False
        Me.T_NUM.CustomTextBoxReadOnly = True
        Me.T_NUM.Location = New System.Drawing.Point(138, 324)
        Me.T_NUM.Name = "T_NUM"
        Me.T_NUM.Size = New System.Drawing.Size(200, 23)
        Me.T_NUM.TabIndex = 39
        '
        'T_AMT_TOTAL
        '
        Me.T_AMT_TOTAL.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_AMT_TOTAL.CustomTextBoxInputNumber = False
        Me.T_AMT_TOTAL.CustomTextBoxInputNumberInteger = False
        Me.T_AMT_TOTAL.CustomTextBoxReadOnly = True
        Me.T_AMT_TOTAL.Location = New System.Drawing.Point(491, 382)
        Me.T_AMT_TOTAL.Name = "T_AMT_TOTAL"
        Me.T_AMT_TOTAL.Size = New System.Drawing.Size(200, 23)
        Me.T_AMT_TOTAL.TabIndex = 49
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(367, 382)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(118, 23)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "Total Payment"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'K_PAY
        '
        Me.K_PAY.AutoSize = True
        Me.K_PAY.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_PAY.Location = New System.Drawing.Point(370, 65)
        Me.K_PAY.Name = "K_PAY"
        Me.K_PAY.Size = New System.Drawing.Size(62, 19)
        Me.K_PAY.TabIndex = 7
        Me.K_PAY.TabStop = False
        Me.K_PAY.Text = "Pay All"
        Me.K_PAY.UseVisualStyleBackColor = True
        '
        'T_AMT_ROUNDING
        '
        Me.T_AMT_ROUNDING.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_AMT_ROUNDING.CustomTextBoxInputNumber = True
        Me.T_AMT_ROUNDING.CustomTextBoxInputNumberInteger = False
        Me.T_AMT_ROUNDING.CustomTextBoxReadOnly = False
        Me.T_AMT_ROUNDING.Location = New System.Drawing.Point(491, 324)
        Me.T_AMT_ROUNDING.Name = "T_AMT_ROUNDING"
        Me.T_AMT_ROUNDING.Size = New System.Drawing.Size(200, 23)
        Me.T_AMT_ROUNDING.TabIndex = 41
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(367, 324)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(118, 23)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "Rounding"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ROUNDING_NAME
        '
        Me.T_ROUNDING_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ROUNDING_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ROUNDING_NAME.Location = New System.Drawing.Point(370, 237)
        Me.T_ROUNDING_NAME.MaxLength = 1000
        Me.T_ROUNDING_NAME.Name = "T_ROUNDING_NAME"
        Me.T_ROUNDING_NAME.ReadOnly = True
        Me.T_ROUNDING_NAME.Size = New System.Drawing.Size(322, 23)
        Me.T_ROUNDING_NAME.TabIndex = 29
        Me.T_ROUNDING_NAME.TabStop = False
        '
        'B_ROUNDING
        '
        Me.B_ROUNDING.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_ROUNDING.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_ROUNDING.FlatAppearance.BorderSize = 0
        Me.B_ROUNDING.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_ROUNDING.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_ROUNDING.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_ROUNDING.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_ROUNDING.Image = CType(resources.GetObject("B_ROUNDING.Image"), System.Drawing.Image)
        Me.B_ROUNDING.Location = New System.Drawing.Point(344, 237)
        Me.B_ROUNDING.Name = "B_ROUNDING"
        Me.B_ROUNDING.Size = New System.Drawing.Size(20, 23)
        Me.B_ROUNDING.TabIndex = 28
        Me.B_ROUNDING.TabStop = False
        Me.B_ROUNDING.UseVisualStyleBackColor = True
        '
        'L_ROUNDING
        '
        Me.L_ROUNDING.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ROUNDING.Location = New System.Drawing.Point(12, 237)
        Me.L_ROUNDING.Name = "L_ROUNDING"
        Me.L_ROUNDING.Size = New System.Drawing.Size(120, 23)
        Me.L_ROUNDING.TabIndex = 26
        Me.L_ROUNDING.Text = "Rounding Account"
        Me.L_ROUNDING.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ROUNDING
        '
        Me.T_ROUNDING.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ROUNDING.Location = New System.Drawing.Point(138, 237)
        Me.T_ROUNDING.MaxLength = 100
        Me.T_ROUNDING.Name = "T_ROUNDING"
        Me.T_ROUNDING.Size = New System.Drawing.Size(200, 23)
        Me.T_ROUNDING.TabIndex = 27
        '
        'T_AMT_WAVE
        '
        Me.T_AMT_WAVE.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_AMT_WAVE.CustomTextBoxInputNumber = True
        Me.T_AMT_WAVE.CustomTextBoxInputNumberInteger = False
        Me.T_AMT_WAVE.CustomTextBoxReadOnly = False
        Me.T_AMT_WAVE.Location = New System.Drawing.Point(137, 411)
        Me.T_AMT_WAVE.Name = "T_AMT_WAVE"
        Me.T_AMT_WAVE.Size = New System.Drawing.Size(201, 23)
        Me.T_AMT_WAVE.TabIndex = 51
        '
        'L_AMT_WAVE
        '
        Me.L_AMT_WAVE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AMT_WAVE.Location = New System.Drawing.Point(12, 411)
        Me.L_AMT_WAVE.Name = "L_AMT_WAVE"
        Me.L_AMT_WAVE.Size = New System.Drawing.Size(120, 23)
        Me.L_AMT_WAVE.TabIndex = 50
        Me.L_AMT_WAVE.Text = "Wave"
        Me.L_AMT_WAVE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_EMP_NAME
        '
        Me.T_EMP_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_EMP_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_EMP_NAME.Location = New System.Drawing.Point(370, 266)
        Me.T_EMP_NAME.MaxLength = 1000
        Me.T_EMP_NAME.Name = "T_EMP_NAME"
        Me.T_EMP_NAME.ReadOnly = True
        Me.T_EMP_NAME.Size = New System.Drawing.Size(322, 23)
        Me.T_EMP_NAME.TabIndex = 33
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
        Me.B_EMP.Location = New System.Drawing.Point(344, 266)
        Me.B_EMP.Name = "B_EMP"
        Me.B_EMP.Size = New System.Drawing.Size(20, 23)
        Me.B_EMP.TabIndex = 32
        Me.B_EMP.TabStop = False
        Me.B_EMP.UseVisualStyleBackColor = True
        '
        'L_EMP
        '
        Me.L_EMP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_EMP.Location = New System.Drawing.Point(12, 266)
        Me.L_EMP.Name = "L_EMP"
        Me.L_EMP.Size = New System.Drawing.Size(120, 23)
        Me.L_EMP.TabIndex = 30
        Me.L_EMP.Text = "Receive By"
        Me.L_EMP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_EMP
        '
        Me.T_EMP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_EMP.Location = New System.Drawing.Point(138, 266)
        Me.T_EMP.MaxLength = 100
        Me.T_EMP.Name = "T_EMP"
        Me.T_EMP.Size = New System.Drawing.Size(200, 23)
        Me.T_EMP.TabIndex = 31
        '
        'AR_IN_PY_SD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(704, 481)
        Me.Controls.Add(Me.T_EMP_NAME)
        Me.Controls.Add(Me.B_EMP)
        Me.Controls.Add(Me.L_EMP)
        Me.Controls.Add(Me.T_EMP)
        Me.Controls.Add(Me.T_AMT_WAVE)
        Me.Controls.Add(Me.L_AMT_WAVE)
        Me.Controls.Add(Me.T_ROUNDING_NAME)
        Me.Controls.Add(Me.B_ROUNDING)
        Me.Controls.Add(Me.L_ROUNDING)
        Me.Controls.Add(Me.T_ROUNDING)
        Me.Controls.Add(Me.T_AMT_ROUNDING)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.K_PAY)
        Me.Controls.Add(Me.T_AMT_TOTAL)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.T_NUM)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.T_AMT_PENALTY)
        Me.Controls.Add(Me.L_AMT_PENALTY)
        Me.Controls.Add(Me.T_PENALTY_NAME)
        Me.Controls.Add(Me.B_PENALTY)
        Me.Controls.Add(Me.L_PENALTY)
        Me.Controls.Add(Me.T_PENALTY)
        Me.Controls.Add(Me.T_INTEREST_NAME)
        Me.Controls.Add(Me.B_INTEREST)
        Me.Controls.Add(Me.L_INTEREST)
        Me.Controls.Add(Me.T_INTEREST)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.B_METH)
        Me.Controls.Add(Me.T_METH)
        Me.Controls.Add(Me.T_AMT_PRICIPAL)
        Me.Controls.Add(Me.T_AMT_INTEREST)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.L_TransDate)
        Me.Controls.Add(Me.D_DATE)
        Me.Controls.Add(Me.C_PREFIX)
        Me.Controls.Add(Me.L_DESC)
        Me.Controls.Add(Me.T_DESC)
        Me.Controls.Add(Me.L_AMT_PRICIPAL)
        Me.Controls.Add(Me.L_AMT_INTEREST)
        Me.Controls.Add(Me.L_REF)
        Me.Controls.Add(Me.T_REF)
        Me.Controls.Add(Me.L_PMT)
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
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(650, 300)
        Me.Name = "AR_IN_PY_SD"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "AR_IN_PY_SD"
        Me.Text = "Receipt"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents T_ACC_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_ACC As System.Windows.Forms.Button
    Friend WithEvents T_CLA_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_CLA As System.Windows.Forms.Button
    Friend WithEvents L_CLA As System.Windows.Forms.Label
    Friend WithEvents T_CLA As System.Windows.Forms.TextBox
    Friend WithEvents L_ACC As System.Windows.Forms.Label
    Friend WithEvents T_ACC As System.Windows.Forms.TextBox
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_PMT_REF As System.Windows.Forms.TextBox
    Friend WithEvents L_PMT As System.Windows.Forms.Label
    Friend WithEvents L_REF As System.Windows.Forms.Label
    Friend WithEvents T_REF As System.Windows.Forms.TextBox
    Friend WithEvents L_AMT_INTEREST As System.Windows.Forms.Label
    Friend WithEvents L_DESC As System.Windows.Forms.Label
    Friend WithEvents T_DESC As System.Windows.Forms.TextBox
    Friend WithEvents L_AMT_PRICIPAL As System.Windows.Forms.Label
    Friend WithEvents C_PREFIX As System.Windows.Forms.ComboBox
    Friend WithEvents L_TransDate As System.Windows.Forms.Label
    Friend WithEvents D_DATE As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents T_AMT_INTEREST As CustomClass.CustomTextBox
    Friend WithEvents T_AMT_PRICIPAL As CustomClass.CustomTextBox
    Friend WithEvents B_METH As System.Windows.Forms.Button
    Friend WithEvents T_METH As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents T_INTEREST_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_INTEREST As System.Windows.Forms.Button
    Friend WithEvents L_INTEREST As System.Windows.Forms.Label
    Friend WithEvents T_INTEREST As System.Windows.Forms.TextBox
    Friend WithEvents T_PENALTY_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_PENALTY As System.Windows.Forms.Button
    Friend WithEvents L_PENALTY As System.Windows.Forms.Label
    Friend WithEvents T_PENALTY As System.Windows.Forms.TextBox
    Friend WithEvents T_AMT_PENALTY As CustomClass.CustomTextBox
    Friend WithEvents L_AMT_PENALTY As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents T_NUM As CustomClass.CustomTextBox
    Friend WithEvents T_AMT_TOTAL As CustomClass.CustomTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents K_PAY As System.Windows.Forms.CheckBox
    Friend WithEvents T_AMT_ROUNDING As CustomClass.CustomTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents T_ROUNDING_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_ROUNDING As System.Windows.Forms.Button
    Friend WithEvents L_ROUNDING As System.Windows.Forms.Label
    Friend WithEvents T_ROUNDING As System.Windows.Forms.TextBox
    Friend WithEvents T_AMT_WAVE As CustomClass.CustomTextBox
    Friend WithEvents L_AMT_WAVE As System.Windows.Forms.Label
    Friend WithEvents T_EMP_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_EMP As System.Windows.Forms.Button
    Friend WithEvents L_EMP As System.Windows.Forms.Label
    Friend WithEvents T_EMP As System.Windows.Forms.TextBox

End Class
