<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IC_IU_TEM_GEN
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IC_IU_TEM_GEN))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.T_JOB_NAME = New System.Windows.Forms.TextBox()
        Me.B_JOB = New System.Windows.Forms.Button()
        Me.L_JOB = New System.Windows.Forms.Label()
        Me.T_JOB = New System.Windows.Forms.TextBox()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.T_TASK_NAME = New System.Windows.Forms.TextBox()
        Me.B_TASK = New System.Windows.Forms.Button()
        Me.L_TASK = New System.Windows.Forms.Label()
        Me.T_TASK = New System.Windows.Forms.TextBox()
        Me.T_CLA_NAME = New System.Windows.Forms.TextBox()
        Me.B_CLA = New System.Windows.Forms.Button()
        Me.L_CLA = New System.Windows.Forms.Label()
        Me.T_CLA = New System.Windows.Forms.TextBox()
        Me.T_LOC_NAME = New System.Windows.Forms.TextBox()
        Me.B_LOC = New System.Windows.Forms.Button()
        Me.L_LOC = New System.Windows.Forms.Label()
        Me.T_LOC = New System.Windows.Forms.TextBox()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'T_JOB_NAME
        '
        Me.T_JOB_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_JOB_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_JOB_NAME.Location = New System.Drawing.Point(348, 92)
        Me.T_JOB_NAME.MaxLength = 1000
        Me.T_JOB_NAME.Name = "T_JOB_NAME"
        Me.T_JOB_NAME.ReadOnly = True
        Me.T_JOB_NAME.Size = New System.Drawing.Size(524, 23)
        Me.T_JOB_NAME.TabIndex = 12
        Me.T_JOB_NAME.TabStop = False
        '
        'B_JOB
        '
        Me.B_JOB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_JOB.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_JOB.FlatAppearance.BorderSize = 0
        Me.B_JOB.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_JOB.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_JOB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_JOB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_JOB.Image = CType(resources.GetObject("B_JOB.Image"), System.Drawing.Image)
        Me.B_JOB.Location = New System.Drawing.Point(322, 92)
        Me.B_JOB.Name = "B_JOB"
        Me.B_JOB.Size = New System.Drawing.Size(20, 23)
        Me.B_JOB.TabIndex = 11
        Me.B_JOB.TabStop = False
        Me.B_JOB.UseVisualStyleBackColor = True
        '
        'L_JOB
        '
        Me.L_JOB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_JOB.Location = New System.Drawing.Point(10, 92)
        Me.L_JOB.Name = "L_JOB"
        Me.L_JOB.Size = New System.Drawing.Size(100, 23)
        Me.L_JOB.TabIndex = 9
        Me.L_JOB.Text = "Job No."
        Me.L_JOB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_JOB
        '
        Me.T_JOB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_JOB.Location = New System.Drawing.Point(116, 92)
        Me.T_JOB.MaxLength = 100
        Me.T_JOB.Name = "T_JOB"
        Me.T_JOB.Size = New System.Drawing.Size(200, 23)
        Me.T_JOB.TabIndex = 10
        '
        'MAIN
        '
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_SAVE, Me.M_NEW, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(884, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(66, 20)
        Me.M_SAVE.Text = "Generate"
        '
        'M_NEW
        '
        Me.M_NEW.Name = "M_NEW"
        Me.M_NEW.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.M_NEW.Size = New System.Drawing.Size(104, 20)
        Me.M_NEW.Text = "Create Template"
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
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Khmer UI", 8.25!)
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Khmer UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.DGV.Location = New System.Drawing.Point(12, 150)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV.RowHeadersWidth = 16
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 23
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV.ShowButtonImage = Nothing
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(860, 399)
        Me.DGV.TabIndex = 17
        '
        'T_TASK_NAME
        '
        Me.T_TASK_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_TASK_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TASK_NAME.Location = New System.Drawing.Point(348, 121)
        Me.T_TASK_NAME.MaxLength = 1000
        Me.T_TASK_NAME.Name = "T_TASK_NAME"
        Me.T_TASK_NAME.ReadOnly = True
        Me.T_TASK_NAME.Size = New System.Drawing.Size(524, 23)
        Me.T_TASK_NAME.TabIndex = 16
        Me.T_TASK_NAME.TabStop = False
        '
        'B_TASK
        '
        Me.B_TASK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_TASK.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_TASK.FlatAppearance.BorderSize = 0
        Me.B_TASK.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_TASK.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_TASK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_TASK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_TASK.Image = CType(resources.GetObject("B_TASK.Image"), System.Drawing.Image)
        Me.B_TASK.Location = New System.Drawing.Point(322, 121)
        Me.B_TASK.Name = "B_TASK"
        Me.B_TASK.Size = New System.Drawing.Size(20, 23)
        Me.B_TASK.TabIndex = 15
        Me.B_TASK.TabStop = False
        Me.B_TASK.UseVisualStyleBackColor = True
        '
        'L_TASK
        '
        Me.L_TASK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TASK.Location = New System.Drawing.Point(10, 121)
        Me.L_TASK.Name = "L_TASK"
        Me.L_TASK.Size = New System.Drawing.Size(100, 23)
        Me.L_TASK.TabIndex = 13
        Me.L_TASK.Text = "Job Task No."
        Me.L_TASK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TASK
        '
        Me.T_TASK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TASK.Location = New System.Drawing.Point(116, 121)
        Me.T_TASK.MaxLength = 100
        Me.T_TASK.Name = "T_TASK"
        Me.T_TASK.Size = New System.Drawing.Size(200, 23)
        Me.T_TASK.TabIndex = 14
        '
        'T_CLA_NAME
        '
        Me.T_CLA_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_CLA_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA_NAME.Location = New System.Drawing.Point(348, 34)
        Me.T_CLA_NAME.MaxLength = 1000
        Me.T_CLA_NAME.Name = "T_CLA_NAME"
        Me.T_CLA_NAME.ReadOnly = True
        Me.T_CLA_NAME.Size = New System.Drawing.Size(524, 23)
        Me.T_CLA_NAME.TabIndex = 4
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
        Me.B_CLA.Location = New System.Drawing.Point(322, 34)
        Me.B_CLA.Name = "B_CLA"
        Me.B_CLA.Size = New System.Drawing.Size(20, 23)
        Me.B_CLA.TabIndex = 3
        Me.B_CLA.TabStop = False
        Me.B_CLA.UseVisualStyleBackColor = True
        '
        'L_CLA
        '
        Me.L_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CLA.Location = New System.Drawing.Point(10, 34)
        Me.L_CLA.Name = "L_CLA"
        Me.L_CLA.Size = New System.Drawing.Size(100, 23)
        Me.L_CLA.TabIndex = 1
        Me.L_CLA.Text = "Class ID"
        Me.L_CLA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CLA
        '
        Me.T_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA.Location = New System.Drawing.Point(116, 34)
        Me.T_CLA.MaxLength = 100
        Me.T_CLA.Name = "T_CLA"
        Me.T_CLA.Size = New System.Drawing.Size(200, 23)
        Me.T_CLA.TabIndex = 2
        '
        'T_LOC_NAME
        '
        Me.T_LOC_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_LOC_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_LOC_NAME.Location = New System.Drawing.Point(348, 63)
        Me.T_LOC_NAME.MaxLength = 1000
        Me.T_LOC_NAME.Name = "T_LOC_NAME"
        Me.T_LOC_NAME.ReadOnly = True
        Me.T_LOC_NAME.Size = New System.Drawing.Size(524, 23)
        Me.T_LOC_NAME.TabIndex = 8
        Me.T_LOC_NAME.TabStop = False
        '
        'B_LOC
        '
        Me.B_LOC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_LOC.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_LOC.FlatAppearance.BorderSize = 0
        Me.B_LOC.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_LOC.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_LOC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_LOC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_LOC.Image = CType(resources.GetObject("B_LOC.Image"), System.Drawing.Image)
        Me.B_LOC.Location = New System.Drawing.Point(322, 63)
        Me.B_LOC.Name = "B_LOC"
        Me.B_LOC.Size = New System.Drawing.Size(20, 23)
        Me.B_LOC.TabIndex = 7
        Me.B_LOC.TabStop = False
        Me.B_LOC.UseVisualStyleBackColor = True
        '
        'L_LOC
        '
        Me.L_LOC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_LOC.Location = New System.Drawing.Point(10, 63)
        Me.L_LOC.Name = "L_LOC"
        Me.L_LOC.Size = New System.Drawing.Size(100, 23)
        Me.L_LOC.TabIndex = 5
        Me.L_LOC.Text = "Location ID"
        Me.L_LOC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_LOC
        '
        Me.T_LOC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_LOC.Location = New System.Drawing.Point(116, 63)
        Me.T_LOC.MaxLength = 100
        Me.T_LOC.Name = "T_LOC"
        Me.T_LOC.Size = New System.Drawing.Size(200, 23)
        Me.T_LOC.TabIndex = 6
        '
        'IC_IU_TEM_GEN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.T_LOC_NAME)
        Me.Controls.Add(Me.B_LOC)
        Me.Controls.Add(Me.L_LOC)
        Me.Controls.Add(Me.T_LOC)
        Me.Controls.Add(Me.T_CLA_NAME)
        Me.Controls.Add(Me.B_CLA)
        Me.Controls.Add(Me.L_CLA)
        Me.Controls.Add(Me.T_CLA)
        Me.Controls.Add(Me.T_TASK_NAME)
        Me.Controls.Add(Me.B_TASK)
        Me.Controls.Add(Me.L_TASK)
        Me.Controls.Add(Me.T_TASK)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.T_JOB_NAME)
        Me.Controls.Add(Me.B_JOB)
        Me.Controls.Add(Me.L_JOB)
        Me.Controls.Add(Me.T_JOB)
        Me.Controls.Add(Me.DGV)
        Me.DoubleBuffered = True
        Me.Name = "IC_IU_TEM_GEN"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Material Usage Template Listing"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents T_JOB_NAME As System.Windows.Forms.TextBox
    Public WithEvents B_JOB As System.Windows.Forms.Button
    Public WithEvents L_JOB As System.Windows.Forms.Label
    Public WithEvents T_JOB As System.Windows.Forms.TextBox
    Public WithEvents T_TASK_NAME As System.Windows.Forms.TextBox
    Public WithEvents B_TASK As System.Windows.Forms.Button
    Public WithEvents L_TASK As System.Windows.Forms.Label
    Public WithEvents T_TASK As System.Windows.Forms.TextBox
    Public WithEvents T_CLA_NAME As System.Windows.Forms.TextBox
    Public WithEvents B_CLA As System.Windows.Forms.Button
    Public WithEvents L_CLA As System.Windows.Forms.Label
    Public WithEvents T_CLA As System.Windows.Forms.TextBox
    Public WithEvents T_LOC_NAME As System.Windows.Forms.TextBox
    Public WithEvents B_LOC As System.Windows.Forms.Button
    Public WithEvents L_LOC As System.Windows.Forms.Label
    Public WithEvents T_LOC As System.Windows.Forms.TextBox
    Friend WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
End Class
