<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MYREMINDER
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MYREMINDER))
        Me.SC = New System.Windows.Forms.SplitContainer()
        Me.B_SYS9 = New System.Windows.Forms.Button()
        Me.B_SYS8 = New System.Windows.Forms.Button()
        Me.B_SYS7 = New System.Windows.Forms.Button()
        Me.B_SYS6 = New System.Windows.Forms.Button()
        Me.B_SYS5 = New System.Windows.Forms.Button()
        Me.B_SYS4 = New System.Windows.Forms.Button()
        Me.B_SYS3 = New System.Windows.Forms.Button()
        Me.B_SYS2 = New System.Windows.Forms.Button()
        Me.B_SYS1 = New System.Windows.Forms.Button()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.B_SYS10 = New System.Windows.Forms.Button()
        CType(Me.SC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SC.Panel1.SuspendLayout()
        Me.SC.Panel2.SuspendLayout()
        Me.SC.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SC
        '
        Me.SC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SC.Location = New System.Drawing.Point(0, 0)
        Me.SC.Name = "SC"
        '
        'SC.Panel1
        '
        Me.SC.Panel1.Controls.Add(Me.B_SYS10)
        Me.SC.Panel1.Controls.Add(Me.B_SYS9)
        Me.SC.Panel1.Controls.Add(Me.B_SYS8)
        Me.SC.Panel1.Controls.Add(Me.B_SYS7)
        Me.SC.Panel1.Controls.Add(Me.B_SYS6)
        Me.SC.Panel1.Controls.Add(Me.B_SYS5)
        Me.SC.Panel1.Controls.Add(Me.B_SYS4)
        Me.SC.Panel1.Controls.Add(Me.B_SYS3)
        Me.SC.Panel1.Controls.Add(Me.B_SYS2)
        Me.SC.Panel1.Controls.Add(Me.B_SYS1)
        '
        'SC.Panel2
        '
        Me.SC.Panel2.Controls.Add(Me.DGV)
        Me.SC.Size = New System.Drawing.Size(964, 611)
        Me.SC.SplitterDistance = 300
        Me.SC.SplitterWidth = 1
        Me.SC.TabIndex = 0
        '
        'B_SYS9
        '
        Me.B_SYS9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_SYS9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SYS9.Location = New System.Drawing.Point(3, 300)
        Me.B_SYS9.Name = "B_SYS9"
        Me.B_SYS9.Size = New System.Drawing.Size(294, 30)
        Me.B_SYS9.TabIndex = 8
        Me.B_SYS9.Text = "SYS9"
        Me.B_SYS9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_SYS9.UseVisualStyleBackColor = True
        '
        'B_SYS8
        '
        Me.B_SYS8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_SYS8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SYS8.Location = New System.Drawing.Point(3, 264)
        Me.B_SYS8.Name = "B_SYS8"
        Me.B_SYS8.Size = New System.Drawing.Size(294, 30)
        Me.B_SYS8.TabIndex = 7
        Me.B_SYS8.Text = "SYS8"
        Me.B_SYS8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_SYS8.UseVisualStyleBackColor = True
        '
        'B_SYS7
        '
        Me.B_SYS7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_SYS7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SYS7.Location = New System.Drawing.Point(3, 228)
        Me.B_SYS7.Name = "B_SYS7"
        Me.B_SYS7.Size = New System.Drawing.Size(294, 30)
        Me.B_SYS7.TabIndex = 6
        Me.B_SYS7.Text = "SYS7"
        Me.B_SYS7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_SYS7.UseVisualStyleBackColor = True
        '
        'B_SYS6
        '
        Me.B_SYS6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_SYS6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SYS6.Location = New System.Drawing.Point(3, 192)
        Me.B_SYS6.Name = "B_SYS6"
        Me.B_SYS6.Size = New System.Drawing.Size(294, 30)
        Me.B_SYS6.TabIndex = 5
        Me.B_SYS6.Text = "SYS6"
        Me.B_SYS6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_SYS6.UseVisualStyleBackColor = True
        '
        'B_SYS5
        '
        Me.B_SYS5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_SYS5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SYS5.Location = New System.Drawing.Point(3, 156)
        Me.B_SYS5.Name = "B_SYS5"
        Me.B_SYS5.Size = New System.Drawing.Size(294, 30)
        Me.B_SYS5.TabIndex = 4
        Me.B_SYS5.Text = "SYS5"
        Me.B_SYS5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_SYS5.UseVisualStyleBackColor = True
        '
        'B_SYS4
        '
        Me.B_SYS4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_SYS4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SYS4.Location = New System.Drawing.Point(3, 120)
        Me.B_SYS4.Name = "B_SYS4"
        Me.B_SYS4.Size = New System.Drawing.Size(294, 30)
        Me.B_SYS4.TabIndex = 3
        Me.B_SYS4.Text = "SYS4"
        Me.B_SYS4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_SYS4.UseVisualStyleBackColor = True
        '
        'B_SYS3
        '
        Me.B_SYS3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_SYS3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SYS3.Location = New System.Drawing.Point(3, 84)
        Me.B_SYS3.Name = "B_SYS3"
        Me.B_SYS3.Size = New System.Drawing.Size(294, 30)
        Me.B_SYS3.TabIndex = 2
        Me.B_SYS3.Text = "SYS3"
        Me.B_SYS3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_SYS3.UseVisualStyleBackColor = True
        '
        'B_SYS2
        '
        Me.B_SYS2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_SYS2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SYS2.Location = New System.Drawing.Point(3, 48)
        Me.B_SYS2.Name = "B_SYS2"
        Me.B_SYS2.Size = New System.Drawing.Size(294, 30)
        Me.B_SYS2.TabIndex = 1
        Me.B_SYS2.Text = "SYS2"
        Me.B_SYS2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_SYS2.UseVisualStyleBackColor = True
        '
        'B_SYS1
        '
        Me.B_SYS1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_SYS1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SYS1.Location = New System.Drawing.Point(3, 12)
        Me.B_SYS1.Name = "B_SYS1"
        Me.B_SYS1.Size = New System.Drawing.Size(294, 30)
        Me.B_SYS1.TabIndex = 0
        Me.B_SYS1.Text = "SYS1"
        Me.B_SYS1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_SYS1.UseVisualStyleBackColor = True
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DGV.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV.ColumnHeadersHeight = 24
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV.DefaultCellStyle = DataGridViewCellStyle3
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.GridColor = System.Drawing.SystemColors.Control
        Me.DGV.IsDisplayRowNumber = True
        Me.DGV.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV.Location = New System.Drawing.Point(0, 0)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DGV.RowHeadersWidth = 18
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 24
        Me.DGV.RowTemplate.ReadOnly = True
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV.ShowButtonImage = CType(resources.GetObject("DGV.ShowButtonImage"), System.Drawing.Image)
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(663, 611)
        Me.DGV.TabIndex = 0
        '
        'B_SYS10
        '
        Me.B_SYS10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_SYS10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SYS10.Location = New System.Drawing.Point(3, 336)
        Me.B_SYS10.Name = "B_SYS10"
        Me.B_SYS10.Size = New System.Drawing.Size(294, 30)
        Me.B_SYS10.TabIndex = 9
        Me.B_SYS10.Text = "SYS10"
        Me.B_SYS10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_SYS10.UseVisualStyleBackColor = True
        '
        'MYREMINDER
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 611)
        Me.Controls.Add(Me.SC)
        Me.Name = "MYREMINDER"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MYREMINDER"
        Me.Text = "Reminder"
        Me.SC.Panel1.ResumeLayout(False)
        Me.SC.Panel2.ResumeLayout(False)
        CType(Me.SC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SC.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SC As System.Windows.Forms.SplitContainer
    Public WithEvents DGV As CustomClass.CustomDataGridView
    Public WithEvents B_SYS1 As System.Windows.Forms.Button
    Public WithEvents B_SYS9 As System.Windows.Forms.Button
    Public WithEvents B_SYS8 As System.Windows.Forms.Button
    Public WithEvents B_SYS7 As System.Windows.Forms.Button
    Public WithEvents B_SYS6 As System.Windows.Forms.Button
    Public WithEvents B_SYS5 As System.Windows.Forms.Button
    Public WithEvents B_SYS4 As System.Windows.Forms.Button
    Public WithEvents B_SYS3 As System.Windows.Forms.Button
    Public WithEvents B_SYS2 As System.Windows.Forms.Button
    Public WithEvents B_SYS10 As System.Windows.Forms.Button
End Class
