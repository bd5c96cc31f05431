<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AR_PY_SD_PAY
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AR_PY_SD_PAY))
        Me.DGV1 = New CustomClass.CustomDataGridView()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_PAY = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.B_ID = New System.Windows.Forms.Button()
        Me.L_Id = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.T_CUS_NAME = New System.Windows.Forms.TextBox()
        Me.B_CUS = New System.Windows.Forms.Button()
        Me.L_CUS = New System.Windows.Forms.Label()
        Me.T_CUS = New System.Windows.Forms.TextBox()
        Me.L_DATE = New System.Windows.Forms.Label()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.M_HISTORY = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MAIN.SuspendLayout()
        Me.SuspendLayout()
        '
        'DGV1
        '
        Me.DGV1.AllowUserToAddRows = False
        Me.DGV1.AllowUserToDeleteRows = False
        Me.DGV1.AllowUserToResizeRows = False
        Me.DGV1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DGV1.BackgroundColor = System.Drawing.Color.White
        Me.DGV1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGV1.GridColor = System.Drawing.SystemColors.Control
        Me.DGV1.IsDisplayRowNumber = True
        Me.DGV1.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV1.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV1.Location = New System.Drawing.Point(12, 121)
        Me.DGV1.MultiSelect = False
        Me.DGV1.Name = "DGV1"
        Me.DGV1.ReadOnly = True
        Me.DGV1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV1.RowTemplate.Height = 23
        Me.DGV1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV1.ShowButtonImage = CType(resources.GetObject("DGV1.ShowButtonImage"), System.Drawing.Image)
        Me.DGV1.ShowButtonIndex = New Integer(-1) {}
        Me.DGV1.ShowEditingIcon = False
        Me.DGV1.Size = New System.Drawing.Size(940, 478)
        Me.DGV1.TabIndex = 10
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_PAY, Me.M_HISTORY, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.ShowItemToolTips = True
        Me.MAIN.Size = New System.Drawing.Size(964, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_PAY
        '
        Me.M_PAY.Name = "M_PAY"
        Me.M_PAY.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.M_PAY.Size = New System.Drawing.Size(102, 20)
        Me.M_PAY.Text = "Create Payment"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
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
        Me.B_ID.Location = New System.Drawing.Point(344, 92)
        Me.B_ID.Name = "B_ID"
        Me.B_ID.Size = New System.Drawing.Size(20, 23)
        Me.B_ID.TabIndex = 9
        Me.B_ID.TabStop = False
        Me.B_ID.UseVisualStyleBackColor = True
        '
        'L_Id
        '
        Me.L_Id.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Id.Location = New System.Drawing.Point(12, 92)
        Me.L_Id.Name = "L_Id"
        Me.L_Id.Size = New System.Drawing.Size(120, 23)
        Me.L_Id.TabIndex = 7
        Me.L_Id.Text = "Invoice No"
        Me.L_Id.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(138, 92)
        Me.T_ID.MaxLength = 100
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_ID.TabIndex = 8
        '
        'T_CUS_NAME
        '
        Me.T_CUS_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_CUS_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS_NAME.Location = New System.Drawing.Point(370, 63)
        Me.T_CUS_NAME.MaxLength = 1000
        Me.T_CUS_NAME.Name = "T_CUS_NAME"
        Me.T_CUS_NAME.ReadOnly = True
        Me.T_CUS_NAME.Size = New System.Drawing.Size(582, 23)
        Me.T_CUS_NAME.TabIndex = 6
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
        Me.B_CUS.Location = New System.Drawing.Point(344, 63)
        Me.B_CUS.Name = "B_CUS"
        Me.B_CUS.Size = New System.Drawing.Size(20, 23)
        Me.B_CUS.TabIndex = 5
        Me.B_CUS.TabStop = False
        Me.B_CUS.UseVisualStyleBackColor = True
        '
        'L_CUS
        '
        Me.L_CUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUS.Location = New System.Drawing.Point(12, 63)
        Me.L_CUS.Name = "L_CUS"
        Me.L_CUS.Size = New System.Drawing.Size(120, 23)
        Me.L_CUS.TabIndex = 3
        Me.L_CUS.Text = "Customer ID"
        Me.L_CUS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CUS
        '
        Me.T_CUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS.Location = New System.Drawing.Point(138, 63)
        Me.T_CUS.MaxLength = 100
        Me.T_CUS.Name = "T_CUS"
        Me.T_CUS.Size = New System.Drawing.Size(200, 23)
        Me.T_CUS.TabIndex = 4
        '
        'L_DATE
        '
        Me.L_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DATE.Location = New System.Drawing.Point(12, 34)
        Me.L_DATE.Name = "L_DATE"
        Me.L_DATE.Size = New System.Drawing.Size(120, 23)
        Me.L_DATE.TabIndex = 1
        Me.L_DATE.Text = "Payment Date (As of)"
        Me.L_DATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'D_DATE
        '
        Me.D_DATE.CustomFormat = "dd-MMM-yyyy"
        Me.D_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_DATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DATE.Location = New System.Drawing.Point(138, 34)
        Me.D_DATE.Name = "D_DATE"
        Me.D_DATE.Size = New System.Drawing.Size(200, 23)
        Me.D_DATE.TabIndex = 2
        '
        'M_HISTORY
        '
        Me.M_HISTORY.Name = "M_HISTORY"
        Me.M_HISTORY.Size = New System.Drawing.Size(83, 20)
        Me.M_HISTORY.Text = "Paid History"
        '
        'AR_PY_SD_PAY
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 611)
        Me.Controls.Add(Me.L_DATE)
        Me.Controls.Add(Me.D_DATE)
        Me.Controls.Add(Me.T_CUS_NAME)
        Me.Controls.Add(Me.B_CUS)
        Me.Controls.Add(Me.L_CUS)
        Me.Controls.Add(Me.T_CUS)
        Me.Controls.Add(Me.B_ID)
        Me.Controls.Add(Me.L_Id)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.DGV1)
        Me.MinimumSize = New System.Drawing.Size(880, 500)
        Me.Name = "AR_PY_SD_PAY"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "AR_PY_SD_PAY"
        Me.Text = "Payment Schedule Listing"
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DGV1 As CustomClass.CustomDataGridView
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_PAY As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_ID As System.Windows.Forms.Button
    Friend WithEvents L_Id As System.Windows.Forms.Label
    Friend WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents T_CUS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_CUS As System.Windows.Forms.Button
    Friend WithEvents L_CUS As System.Windows.Forms.Label
    Friend WithEvents T_CUS As System.Windows.Forms.TextBox
    Friend WithEvents L_DATE As System.Windows.Forms.Label
    Friend WithEvents D_DATE As System.Windows.Forms.DateTimePicker
    Friend WithEvents M_HISTORY As System.Windows.Forms.ToolStripMenuItem
End Class
