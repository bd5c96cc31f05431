<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_COM_LIST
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MT_COM_LIST))
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_EDIT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.DGV1 = New CustomClass.CustomDataGridView()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_EDIT, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.ShowItemToolTips = True
        Me.MAIN.Size = New System.Drawing.Size(634, 24)
        Me.MAIN.TabIndex = 51
        '
        'M_NEW
        '
        Me.M_NEW.Name = "M_NEW"
        Me.M_NEW.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.M_NEW.Size = New System.Drawing.Size(43, 20)
        Me.M_NEW.Text = "New"
        Me.M_NEW.ToolTipText = "New Profile Connection"
        '
        'M_EDIT
        '
        Me.M_EDIT.Name = "M_EDIT"
        Me.M_EDIT.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.M_EDIT.Size = New System.Drawing.Size(39, 20)
        Me.M_EDIT.Text = "Edit"
        Me.M_EDIT.ToolTipText = "Edit Profile Connection"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'DGV1
        '
        Me.DGV1.AllowUserToAddRows = False
        Me.DGV1.AllowUserToDeleteRows = False
        Me.DGV1.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DGV1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DGV1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV1.BackgroundColor = System.Drawing.Color.White
        Me.DGV1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DGV1.ColumnHeadersHeight = 24
        Me.DGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV1.GridColor = System.Drawing.SystemColors.Control
        Me.DGV1.IsDisplayRowNumber = True
        Me.DGV1.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV1.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV1.Location = New System.Drawing.Point(12, 34)
        Me.DGV1.MultiSelect = False
        Me.DGV1.Name = "DGV1"
        Me.DGV1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV1.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DGV1.RowHeadersWidth = 18
        Me.DGV1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV1.RowTemplate.Height = 24
        Me.DGV1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV1.ShowButtonImage = CType(resources.GetObject("DGV1.ShowButtonImage"), System.Drawing.Image)
        Me.DGV1.ShowButtonIndex = New Integer(-1) {}
        Me.DGV1.ShowEditingIcon = False
        Me.DGV1.Size = New System.Drawing.Size(610, 415)
        Me.DGV1.TabIndex = 49
        '
        'MT_COM_LIST
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 461)
        Me.Controls.Add(Me.DGV1)
        Me.Controls.Add(Me.MAIN)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MT_COM_LIST"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "MT_COM_LIST"
        Me.Text = "Company Listing"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DGV1 As CustomClass.CustomDataGridView
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_EDIT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
End Class
