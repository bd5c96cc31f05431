<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_LOC_POS_DEF_SET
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MT_LOC_POS_DEF_SET))
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.MS_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.L_Id = New System.Windows.Forms.Label()
        Me.L_Name = New System.Windows.Forms.Label()
        Me.T_NAME = New System.Windows.Forms.TextBox()
        Me.T_CASH_NAME = New System.Windows.Forms.TextBox()
        Me.B_CASH = New System.Windows.Forms.Button()
        Me.L_CASH = New System.Windows.Forms.Label()
        Me.T_CASH_ID = New System.Windows.Forms.TextBox()
        Me.T_SC_NAME = New System.Windows.Forms.TextBox()
        Me.B_SC = New System.Windows.Forms.Button()
        Me.L_SC = New System.Windows.Forms.Label()
        Me.T_SC_ID = New System.Windows.Forms.TextBox()
        Me.T_TIPS_NAME = New System.Windows.Forms.TextBox()
        Me.B_TIPS = New System.Windows.Forms.Button()
        Me.L_TIPS = New System.Windows.Forms.Label()
        Me.T_TIPS_ID = New System.Windows.Forms.TextBox()
        Me.K_REV = New System.Windows.Forms.CheckBox()
        Me.T_REV_NAME = New System.Windows.Forms.TextBox()
        Me.B_REV = New System.Windows.Forms.Button()
        Me.T_REV_ID = New System.Windows.Forms.TextBox()
        Me.T_COGS_NAME = New System.Windows.Forms.TextBox()
        Me.B_COGS = New System.Windows.Forms.Button()
        Me.T_COGS_ID = New System.Windows.Forms.TextBox()
        Me.K_COGS = New System.Windows.Forms.CheckBox()
        Me.T_DIS_NAME = New System.Windows.Forms.TextBox()
        Me.B_DIS = New System.Windows.Forms.Button()
        Me.T_DIS_ID = New System.Windows.Forms.TextBox()
        Me.K_DIS = New System.Windows.Forms.CheckBox()
        Me.T_CLA_NAME = New System.Windows.Forms.TextBox()
        Me.B_CLA = New System.Windows.Forms.Button()
        Me.L_CLA = New System.Windows.Forms.Label()
        Me.T_CLA_ID = New System.Windows.Forms.TextBox()
        Me.MAIN.SuspendLayout()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_SAVE, Me.MS_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(644, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        '
        'MS_CLOSE
        '
        Me.MS_CLOSE.Name = "MS_CLOSE"
        Me.MS_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.MS_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.MS_CLOSE.Text = "Close"
        '
        'T_ID
        '
        Me.T_ID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(186, 34)
        Me.T_ID.MaxLength = 100
        Me.T_ID.Name = "T_ID"
        Me.T_ID.ReadOnly = True
        Me.T_ID.Size = New System.Drawing.Size(446, 23)
        Me.T_ID.TabIndex = 3
        '
        'L_Id
        '
        Me.L_Id.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Id.Location = New System.Drawing.Point(12, 34)
        Me.L_Id.Name = "L_Id"
        Me.L_Id.Size = New System.Drawing.Size(120, 23)
        Me.L_Id.TabIndex = 1
        Me.L_Id.Text = "Location Code"
        Me.L_Id.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_Name
        '
        Me.L_Name.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Name.Location = New System.Drawing.Point(12, 63)
        Me.L_Name.Name = "L_Name"
        Me.L_Name.Size = New System.Drawing.Size(120, 23)
        Me.L_Name.TabIndex = 5
        Me.L_Name.Text = "Location Name"
        Me.L_Name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_NAME
        '
        Me.T_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME.Location = New System.Drawing.Point(186, 63)
        Me.T_NAME.MaxLength = 250
        Me.T_NAME.Name = "T_NAME"
        Me.T_NAME.ReadOnly = True
        Me.T_NAME.Size = New System.Drawing.Size(446, 23)
        Me.T_NAME.TabIndex = 7
        '
        'T_CASH_NAME
        '
        Me.T_CASH_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_CASH_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CASH_NAME.Location = New System.Drawing.Point(418, 121)
        Me.T_CASH_NAME.MaxLength = 1000
        Me.T_CASH_NAME.Name = "T_CASH_NAME"
        Me.T_CASH_NAME.ReadOnly = True
        Me.T_CASH_NAME.Size = New System.Drawing.Size(214, 23)
        Me.T_CASH_NAME.TabIndex = 33
        Me.T_CASH_NAME.TabStop = False
        '
        'B_CASH
        '
        Me.B_CASH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CASH.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_CASH.FlatAppearance.BorderSize = 0
        Me.B_CASH.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_CASH.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_CASH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_CASH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CASH.Image = CType(resources.GetObject("B_CASH.Image"), System.Drawing.Image)
        Me.B_CASH.Location = New System.Drawing.Point(392, 121)
        Me.B_CASH.Name = "B_CASH"
        Me.B_CASH.Size = New System.Drawing.Size(20, 23)
        Me.B_CASH.TabIndex = 32
        Me.B_CASH.TabStop = False
        Me.B_CASH.UseVisualStyleBackColor = True
        '
        'L_CASH
        '
        Me.L_CASH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CASH.Location = New System.Drawing.Point(12, 121)
        Me.L_CASH.Name = "L_CASH"
        Me.L_CASH.Size = New System.Drawing.Size(120, 23)
        Me.L_CASH.TabIndex = 30
        Me.L_CASH.Text = "Cash Account"
        Me.L_CASH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CASH_ID
        '
        Me.T_CASH_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CASH_ID.Location = New System.Drawing.Point(186, 121)
        Me.T_CASH_ID.MaxLength = 100
        Me.T_CASH_ID.Name = "T_CASH_ID"
        Me.T_CASH_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_CASH_ID.TabIndex = 31
        '
        'T_SC_NAME
        '
        Me.T_SC_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_SC_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SC_NAME.Location = New System.Drawing.Point(418, 150)
        Me.T_SC_NAME.MaxLength = 1000
        Me.T_SC_NAME.Name = "T_SC_NAME"
        Me.T_SC_NAME.ReadOnly = True
        Me.T_SC_NAME.Size = New System.Drawing.Size(214, 23)
        Me.T_SC_NAME.TabIndex = 37
        Me.T_SC_NAME.TabStop = False
        '
        'B_SC
        '
        Me.B_SC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_SC.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_SC.FlatAppearance.BorderSize = 0
        Me.B_SC.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_SC.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_SC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_SC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SC.Image = CType(resources.GetObject("B_SC.Image"), System.Drawing.Image)
        Me.B_SC.Location = New System.Drawing.Point(392, 150)
        Me.B_SC.Name = "B_SC"
        Me.B_SC.Size = New System.Drawing.Size(20, 23)
        Me.B_SC.TabIndex = 36
        Me.B_SC.TabStop = False
        Me.B_SC.UseVisualStyleBackColor = True
        '
        'L_SC
        '
        Me.L_SC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SC.Location = New System.Drawing.Point(12, 150)
        Me.L_SC.Name = "L_SC"
        Me.L_SC.Size = New System.Drawing.Size(143, 23)
        Me.L_SC.TabIndex = 34
        Me.L_SC.Text = "Service Charge Account"
        Me.L_SC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_SC_ID
        '
        Me.T_SC_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SC_ID.Location = New System.Drawing.Point(186, 150)
        Me.T_SC_ID.MaxLength = 100
        Me.T_SC_ID.Name = "T_SC_ID"
        Me.T_SC_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_SC_ID.TabIndex = 35
        '
        'T_TIPS_NAME
        '
        Me.T_TIPS_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_TIPS_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TIPS_NAME.Location = New System.Drawing.Point(418, 179)
        Me.T_TIPS_NAME.MaxLength = 1000
        Me.T_TIPS_NAME.Name = "T_TIPS_NAME"
        Me.T_TIPS_NAME.ReadOnly = True
        Me.T_TIPS_NAME.Size = New System.Drawing.Size(214, 23)
        Me.T_TIPS_NAME.TabIndex = 41
        Me.T_TIPS_NAME.TabStop = False
        '
        'B_TIPS
        '
        Me.B_TIPS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_TIPS.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_TIPS.FlatAppearance.BorderSize = 0
        Me.B_TIPS.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_TIPS.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_TIPS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_TIPS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_TIPS.Image = CType(resources.GetObject("B_TIPS.Image"), System.Drawing.Image)
        Me.B_TIPS.Location = New System.Drawing.Point(392, 179)
        Me.B_TIPS.Name = "B_TIPS"
        Me.B_TIPS.Size = New System.Drawing.Size(20, 23)
        Me.B_TIPS.TabIndex = 40
        Me.B_TIPS.TabStop = False
        Me.B_TIPS.UseVisualStyleBackColor = True
        '
        'L_TIPS
        '
        Me.L_TIPS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TIPS.Location = New System.Drawing.Point(12, 179)
        Me.L_TIPS.Name = "L_TIPS"
        Me.L_TIPS.Size = New System.Drawing.Size(120, 23)
        Me.L_TIPS.TabIndex = 38
        Me.L_TIPS.Text = "Tips"
        Me.L_TIPS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TIPS_ID
        '
        Me.T_TIPS_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TIPS_ID.Location = New System.Drawing.Point(186, 179)
        Me.T_TIPS_ID.MaxLength = 100
        Me.T_TIPS_ID.Name = "T_TIPS_ID"
        Me.T_TIPS_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_TIPS_ID.TabIndex = 39
        '
        'K_REV
        '
        Me.K_REV.AutoSize = True
        Me.K_REV.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_REV.Location = New System.Drawing.Point(13, 211)
        Me.K_REV.Name = "K_REV"
        Me.K_REV.Size = New System.Drawing.Size(167, 19)
        Me.K_REV.TabIndex = 42
        Me.K_REV.Text = "Override Revenue Account"
        Me.K_REV.UseVisualStyleBackColor = True
        '
        'T_REV_NAME
        '
        Me.T_REV_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_REV_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REV_NAME.Location = New System.Drawing.Point(418, 208)
        Me.T_REV_NAME.MaxLength = 1000
        Me.T_REV_NAME.Name = "T_REV_NAME"
        Me.T_REV_NAME.ReadOnly = True
        Me.T_REV_NAME.Size = New System.Drawing.Size(214, 23)
        Me.T_REV_NAME.TabIndex = 45
        Me.T_REV_NAME.TabStop = False
        '
        'B_REV
        '
        Me.B_REV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_REV.Enabled = False
        Me.B_REV.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_REV.FlatAppearance.BorderSize = 0
        Me.B_REV.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_REV.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_REV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_REV.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_REV.Image = CType(resources.GetObject("B_REV.Image"), System.Drawing.Image)
        Me.B_REV.Location = New System.Drawing.Point(392, 208)
        Me.B_REV.Name = "B_REV"
        Me.B_REV.Size = New System.Drawing.Size(20, 23)
        Me.B_REV.TabIndex = 44
        Me.B_REV.TabStop = False
        Me.B_REV.UseVisualStyleBackColor = True
        '
        'T_REV_ID
        '
        Me.T_REV_ID.Enabled = False
        Me.T_REV_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REV_ID.Location = New System.Drawing.Point(186, 208)
        Me.T_REV_ID.MaxLength = 100
        Me.T_REV_ID.Name = "T_REV_ID"
        Me.T_REV_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_REV_ID.TabIndex = 43
        '
        'T_COGS_NAME
        '
        Me.T_COGS_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_COGS_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_COGS_NAME.Location = New System.Drawing.Point(418, 237)
        Me.T_COGS_NAME.MaxLength = 1000
        Me.T_COGS_NAME.Name = "T_COGS_NAME"
        Me.T_COGS_NAME.ReadOnly = True
        Me.T_COGS_NAME.Size = New System.Drawing.Size(214, 23)
        Me.T_COGS_NAME.TabIndex = 49
        Me.T_COGS_NAME.TabStop = False
        '
        'B_COGS
        '
        Me.B_COGS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_COGS.Enabled = False
        Me.B_COGS.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_COGS.FlatAppearance.BorderSize = 0
        Me.B_COGS.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_COGS.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_COGS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_COGS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_COGS.Image = CType(resources.GetObject("B_COGS.Image"), System.Drawing.Image)
        Me.B_COGS.Location = New System.Drawing.Point(392, 237)
        Me.B_COGS.Name = "B_COGS"
        Me.B_COGS.Size = New System.Drawing.Size(20, 23)
        Me.B_COGS.TabIndex = 48
        Me.B_COGS.TabStop = False
        Me.B_COGS.UseVisualStyleBackColor = True
        '
        'T_COGS_ID
        '
        Me.T_COGS_ID.Enabled = False
        Me.T_COGS_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_COGS_ID.Location = New System.Drawing.Point(186, 237)
        Me.T_COGS_ID.MaxLength = 100
        Me.T_COGS_ID.Name = "T_COGS_ID"
        Me.T_COGS_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_COGS_ID.TabIndex = 47
        '
        'K_COGS
        '
        Me.K_COGS.AutoSize = True
        Me.K_COGS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_COGS.Location = New System.Drawing.Point(13, 240)
        Me.K_COGS.Name = "K_COGS"
        Me.K_COGS.Size = New System.Drawing.Size(153, 19)
        Me.K_COGS.TabIndex = 46
        Me.K_COGS.Text = "Override COGS Account"
        Me.K_COGS.UseVisualStyleBackColor = True
        '
        'T_DIS_NAME
        '
        Me.T_DIS_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DIS_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DIS_NAME.Location = New System.Drawing.Point(418, 266)
        Me.T_DIS_NAME.MaxLength = 1000
        Me.T_DIS_NAME.Name = "T_DIS_NAME"
        Me.T_DIS_NAME.ReadOnly = True
        Me.T_DIS_NAME.Size = New System.Drawing.Size(214, 23)
        Me.T_DIS_NAME.TabIndex = 53
        Me.T_DIS_NAME.TabStop = False
        '
        'B_DIS
        '
        Me.B_DIS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_DIS.Enabled = False
        Me.B_DIS.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_DIS.FlatAppearance.BorderSize = 0
        Me.B_DIS.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_DIS.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_DIS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_DIS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_DIS.Image = CType(resources.GetObject("B_DIS.Image"), System.Drawing.Image)
        Me.B_DIS.Location = New System.Drawing.Point(392, 266)
        Me.B_DIS.Name = "B_DIS"
        Me.B_DIS.Size = New System.Drawing.Size(20, 23)
        Me.B_DIS.TabIndex = 52
        Me.B_DIS.TabStop = False
        Me.B_DIS.UseVisualStyleBackColor = True
        '
        'T_DIS_ID
        '
        Me.T_DIS_ID.Enabled = False
        Me.T_DIS_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DIS_ID.Location = New System.Drawing.Point(186, 266)
        Me.T_DIS_ID.MaxLength = 100
        Me.T_DIS_ID.Name = "T_DIS_ID"
        Me.T_DIS_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_DIS_ID.TabIndex = 51
        '
        'K_DIS
        '
        Me.K_DIS.AutoSize = True
        Me.K_DIS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_DIS.Location = New System.Drawing.Point(13, 269)
        Me.K_DIS.Name = "K_DIS"
        Me.K_DIS.Size = New System.Drawing.Size(169, 19)
        Me.K_DIS.TabIndex = 50
        Me.K_DIS.Text = "Override Discount Account"
        Me.K_DIS.UseVisualStyleBackColor = True
        '
        'T_CLA_NAME
        '
        Me.T_CLA_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_CLA_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA_NAME.Location = New System.Drawing.Point(418, 92)
        Me.T_CLA_NAME.MaxLength = 1000
        Me.T_CLA_NAME.Name = "T_CLA_NAME"
        Me.T_CLA_NAME.ReadOnly = True
        Me.T_CLA_NAME.Size = New System.Drawing.Size(214, 23)
        Me.T_CLA_NAME.TabIndex = 57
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
        Me.B_CLA.Location = New System.Drawing.Point(392, 92)
        Me.B_CLA.Name = "B_CLA"
        Me.B_CLA.Size = New System.Drawing.Size(20, 23)
        Me.B_CLA.TabIndex = 56
        Me.B_CLA.TabStop = False
        Me.B_CLA.UseVisualStyleBackColor = True
        '
        'L_CLA
        '
        Me.L_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CLA.Location = New System.Drawing.Point(12, 92)
        Me.L_CLA.Name = "L_CLA"
        Me.L_CLA.Size = New System.Drawing.Size(120, 23)
        Me.L_CLA.TabIndex = 54
        Me.L_CLA.Text = "Class ID"
        Me.L_CLA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CLA_ID
        '
        Me.T_CLA_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA_ID.Location = New System.Drawing.Point(186, 92)
        Me.T_CLA_ID.MaxLength = 100
        Me.T_CLA_ID.Name = "T_CLA_ID"
        Me.T_CLA_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_CLA_ID.TabIndex = 55
        '
        'MT_LOC_POS_DEF_SET
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(644, 304)
        Me.Controls.Add(Me.T_CLA_NAME)
        Me.Controls.Add(Me.B_CLA)
        Me.Controls.Add(Me.L_CLA)
        Me.Controls.Add(Me.T_CLA_ID)
        Me.Controls.Add(Me.T_DIS_NAME)
        Me.Controls.Add(Me.B_DIS)
        Me.Controls.Add(Me.T_DIS_ID)
        Me.Controls.Add(Me.K_DIS)
        Me.Controls.Add(Me.T_COGS_NAME)
        Me.Controls.Add(Me.B_COGS)
        Me.Controls.Add(Me.T_COGS_ID)
        Me.Controls.Add(Me.K_COGS)
        Me.Controls.Add(Me.T_REV_NAME)
        Me.Controls.Add(Me.B_REV)
        Me.Controls.Add(Me.T_REV_ID)
        Me.Controls.Add(Me.K_REV)
        Me.Controls.Add(Me.T_TIPS_NAME)
        Me.Controls.Add(Me.B_TIPS)
        Me.Controls.Add(Me.L_TIPS)
        Me.Controls.Add(Me.T_TIPS_ID)
        Me.Controls.Add(Me.T_SC_NAME)
        Me.Controls.Add(Me.B_SC)
        Me.Controls.Add(Me.L_SC)
        Me.Controls.Add(Me.T_SC_ID)
        Me.Controls.Add(Me.T_CASH_NAME)
        Me.Controls.Add(Me.B_CASH)
        Me.Controls.Add(Me.L_CASH)
        Me.Controls.Add(Me.T_CASH_ID)
        Me.Controls.Add(Me.L_Name)
        Me.Controls.Add(Me.T_NAME)
        Me.Controls.Add(Me.L_Id)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.T_ID)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "MT_LOC_POS_DEF_SET"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "MT_LOC"
        Me.Text = "POS Location Default Setting"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MS_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_Id As System.Windows.Forms.Label
    Friend WithEvents L_Name As System.Windows.Forms.Label
    Friend WithEvents T_CASH_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_CASH As System.Windows.Forms.Button
    Friend WithEvents L_CASH As System.Windows.Forms.Label
    Friend WithEvents T_CASH_ID As System.Windows.Forms.TextBox
    Friend WithEvents T_SC_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_SC As System.Windows.Forms.Button
    Friend WithEvents L_SC As System.Windows.Forms.Label
    Friend WithEvents T_SC_ID As System.Windows.Forms.TextBox
    Friend WithEvents T_TIPS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_TIPS As System.Windows.Forms.Button
    Friend WithEvents L_TIPS As System.Windows.Forms.Label
    Friend WithEvents T_TIPS_ID As System.Windows.Forms.TextBox
    Friend WithEvents K_REV As System.Windows.Forms.CheckBox
    Friend WithEvents T_REV_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_REV As System.Windows.Forms.Button
    Friend WithEvents T_REV_ID As System.Windows.Forms.TextBox
    Friend WithEvents T_COGS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_COGS As System.Windows.Forms.Button
    Friend WithEvents T_COGS_ID As System.Windows.Forms.TextBox
    Friend WithEvents K_COGS As System.Windows.Forms.CheckBox
    Friend WithEvents T_DIS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_DIS As System.Windows.Forms.Button
    Friend WithEvents T_DIS_ID As System.Windows.Forms.TextBox
    Friend WithEvents K_DIS As System.Windows.Forms.CheckBox
    Friend WithEvents T_CLA_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_CLA As System.Windows.Forms.Button
    Friend WithEvents L_CLA As System.Windows.Forms.Label
    Friend WithEvents T_CLA_ID As System.Windows.Forms.TextBox
    Public WithEvents T_ID As System.Windows.Forms.TextBox
    Public WithEvents T_NAME As System.Windows.Forms.TextBox
End Class
