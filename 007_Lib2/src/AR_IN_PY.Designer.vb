<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AR_IN_PY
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AR_IN_PY))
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
        Me.L_DISC = New System.Windows.Forms.Label()
        Me.L_DESC = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.L_CASH = New System.Windows.Forms.Label()
        Me.C_PREFIX = New System.Windows.Forms.ComboBox()
        Me.L_TransDate = New System.Windows.Forms.Label()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.C_PAID = New System.Windows.Forms.CheckBox()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.T_DISC = New CustomClass.CustomTextBox()
        Me.T_CASH = New CustomClass.CustomTextBox()
        Me.B_METH = New System.Windows.Forms.Button()
        Me.T_METH = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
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
        Me.T_ACC_NAME.Size = New System.Drawing.Size(252, 23)
        Me.T_ACC_NAME.TabIndex = 15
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
        Me.B_ACC.TabIndex = 14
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
        Me.T_CLA_NAME.Size = New System.Drawing.Size(252, 23)
        Me.T_CLA_NAME.TabIndex = 19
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
        Me.B_CLA.TabIndex = 18
        Me.B_CLA.TabStop = False
        Me.B_CLA.UseVisualStyleBackColor = True
        '
        'L_CLA
        '
        Me.L_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CLA.Location = New System.Drawing.Point(12, 179)
        Me.L_CLA.Name = "L_CLA"
        Me.L_CLA.Size = New System.Drawing.Size(120, 23)
        Me.L_CLA.TabIndex = 16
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
        Me.T_CLA.TabIndex = 17
        '
        'L_ACC
        '
        Me.L_ACC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ACC.Location = New System.Drawing.Point(12, 150)
        Me.L_ACC.Name = "L_ACC"
        Me.L_ACC.Size = New System.Drawing.Size(120, 23)
        Me.L_ACC.TabIndex = 12
        Me.L_ACC.Text = "Cash / Bank Acc. ID"
        Me.L_ACC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ACC
        '
        Me.T_ACC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC.Location = New System.Drawing.Point(138, 150)
        Me.T_ACC.MaxLength = 100
        Me.T_ACC.Name = "T_ACC"
        Me.T_ACC.Size = New System.Drawing.Size(200, 23)
        Me.T_ACC.TabIndex = 13
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_SAVE, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(634, 24)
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
        'T_PMT_REF
        '
        Me.T_PMT_REF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_PMT_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PMT_REF.Location = New System.Drawing.Point(370, 121)
        Me.T_PMT_REF.MaxLength = 100
        Me.T_PMT_REF.Name = "T_PMT_REF"
        Me.T_PMT_REF.Size = New System.Drawing.Size(252, 23)
        Me.T_PMT_REF.TabIndex = 11
        '
        'L_PMT
        '
        Me.L_PMT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PMT.Location = New System.Drawing.Point(12, 121)
        Me.L_PMT.Name = "L_PMT"
        Me.L_PMT.Size = New System.Drawing.Size(120, 23)
        Me.L_PMT.TabIndex = 8
        Me.L_PMT.Text = "Payment Method"
        Me.L_PMT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_REF
        '
        Me.L_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_REF.Location = New System.Drawing.Point(12, 92)
        Me.L_REF.Name = "L_REF"
        Me.L_REF.Size = New System.Drawing.Size(120, 23)
        Me.L_REF.TabIndex = 6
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
        Me.T_REF.TabIndex = 7
        '
        'L_DISC
        '
        Me.L_DISC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DISC.Location = New System.Drawing.Point(12, 208)
        Me.L_DISC.Name = "L_DISC"
        Me.L_DISC.Size = New System.Drawing.Size(120, 23)
        Me.L_DISC.TabIndex = 20
        Me.L_DISC.Text = "Discount"
        Me.L_DISC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_DESC
        '
        Me.L_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DESC.Location = New System.Drawing.Point(12, 266)
        Me.L_DESC.Name = "L_DESC"
        Me.L_DESC.Size = New System.Drawing.Size(120, 23)
        Me.L_DESC.TabIndex = 25
        Me.L_DESC.Text = "Remark"
        Me.L_DESC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DESC
        '
        Me.T_DESC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC.Location = New System.Drawing.Point(138, 266)
        Me.T_DESC.MaxLength = 2000
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.Size = New System.Drawing.Size(484, 23)
        Me.T_DESC.TabIndex = 26
        '
        'L_CASH
        '
        Me.L_CASH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CASH.Location = New System.Drawing.Point(12, 237)
        Me.L_CASH.Name = "L_CASH"
        Me.L_CASH.Size = New System.Drawing.Size(120, 23)
        Me.L_CASH.TabIndex = 22
        Me.L_CASH.Text = "Cash Receipt"
        Me.L_CASH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.C_PREFIX.TabIndex = 2
        '
        'L_TransDate
        '
        Me.L_TransDate.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TransDate.Location = New System.Drawing.Point(12, 63)
        Me.L_TransDate.Name = "L_TransDate"
        Me.L_TransDate.Size = New System.Drawing.Size(120, 23)
        Me.L_TransDate.TabIndex = 4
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
        Me.D_DATE.TabIndex = 5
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
        'C_PAID
        '
        Me.C_PAID.AutoSize = True
        Me.C_PAID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PAID.Location = New System.Drawing.Point(344, 239)
        Me.C_PAID.Name = "C_PAID"
        Me.C_PAID.Size = New System.Drawing.Size(78, 19)
        Me.C_PAID.TabIndex = 24
        Me.C_PAID.TabStop = False
        Me.C_PAID.Text = "Auto Paid"
        Me.C_PAID.UseVisualStyleBackColor = True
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
        Me.T_ID.Size = New System.Drawing.Size(278, 23)
        Me.T_ID.TabIndex = 3
        Me.T_ID.TabStop = False
        '
        'T_DISC
        '
        Me.T_DISC.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_DISC.CustomTextBoxInputNumber = True
        Me.T_DISC.CustomTextBoxReadOnly = False
        Me.T_DISC.Location = New System.Drawing.Point(138, 208)
        Me.T_DISC.Name = "T_DISC"
        Me.T_DISC.Size = New System.Drawing.Size(200, 23)
        Me.T_DISC.TabIndex = 21
        '
        'T_CASH
        '
        Me.T_CASH.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_CASH.CustomTextBoxInputNumber = True
        Me.T_CASH.CustomTextBoxReadOnly = False
        Me.T_CASH.Location = New System.Drawing.Point(138, 237)
        Me.T_CASH.Name = "T_CASH"
        Me.T_CASH.Size = New System.Drawing.Size(200, 23)
        Me.T_CASH.TabIndex = 23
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
        Me.B_METH.TabIndex = 10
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
        Me.T_METH.TabIndex = 9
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
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Red
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(138, 150)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(2, 23)
        Me.Label2.TabIndex = 60
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AR_IN_PY
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 321)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.B_METH)
        Me.Controls.Add(Me.T_METH)
        Me.Controls.Add(Me.T_CASH)
        Me.Controls.Add(Me.T_DISC)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.C_PAID)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.L_TransDate)
        Me.Controls.Add(Me.D_DATE)
        Me.Controls.Add(Me.C_PREFIX)
        Me.Controls.Add(Me.L_DESC)
        Me.Controls.Add(Me.T_DESC)
        Me.Controls.Add(Me.L_CASH)
        Me.Controls.Add(Me.L_DISC)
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
        Me.Name = "AR_IN_PY"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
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
    Friend WithEvents L_DISC As System.Windows.Forms.Label
    Friend WithEvents L_DESC As System.Windows.Forms.Label
    Friend WithEvents T_DESC As System.Windows.Forms.TextBox
    Friend WithEvents L_CASH As System.Windows.Forms.Label
    Friend WithEvents C_PREFIX As System.Windows.Forms.ComboBox
    Friend WithEvents L_TransDate As System.Windows.Forms.Label
    Friend WithEvents D_DATE As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents C_PAID As System.Windows.Forms.CheckBox
    Friend WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents T_DISC As CustomClass.CustomTextBox
    Friend WithEvents T_CASH As CustomClass.CustomTextBox
    Friend WithEvents B_METH As System.Windows.Forms.Button
    Friend WithEvents T_METH As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
