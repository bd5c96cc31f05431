<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_ITE_BAR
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MT_ITE_BAR))
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_PRE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_PRINT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MS_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_Id = New System.Windows.Forms.Label()
        Me.L_Name = New System.Windows.Forms.Label()
        Me.lblDes = New System.Windows.Forms.Label()
        Me.C_G = New System.Windows.Forms.ComboBox()
        Me.K_SP = New System.Windows.Forms.CheckBox()
        Me.C_F = New System.Windows.Forms.ComboBox()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_PRE, Me.M_PRINT, Me.MS_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(844, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_NEW
        '
        Me.M_NEW.Name = "M_NEW"
        Me.M_NEW.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.M_NEW.Size = New System.Drawing.Size(43, 20)
        Me.M_NEW.Text = "New"
        '
        'M_PRE
        '
        Me.M_PRE.Name = "M_PRE"
        Me.M_PRE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_PRE.Size = New System.Drawing.Size(60, 20)
        Me.M_PRE.Text = "Preview"
        '
        'M_PRINT
        '
        Me.M_PRINT.Name = "M_PRINT"
        Me.M_PRINT.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.M_PRINT.Size = New System.Drawing.Size(44, 20)
        Me.M_PRINT.Text = "Print"
        '
        'MS_CLOSE
        '
        Me.MS_CLOSE.Name = "MS_CLOSE"
        Me.MS_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.MS_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.MS_CLOSE.Text = "Close"
        '
        'L_Id
        '
        Me.L_Id.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Id.Location = New System.Drawing.Point(12, 34)
        Me.L_Id.Name = "L_Id"
        Me.L_Id.Size = New System.Drawing.Size(120, 23)
        Me.L_Id.TabIndex = 1
        Me.L_Id.Text = "Barcode Format"
        Me.L_Id.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_Name
        '
        Me.L_Name.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Name.Location = New System.Drawing.Point(12, 63)
        Me.L_Name.Name = "L_Name"
        Me.L_Name.Size = New System.Drawing.Size(120, 23)
        Me.L_Name.TabIndex = 5
        Me.L_Name.Text = "Generate By"
        Me.L_Name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDes
        '
        Me.lblDes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDes.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblDes.Location = New System.Drawing.Point(408, 34)
        Me.lblDes.Margin = New System.Windows.Forms.Padding(3)
        Me.lblDes.Name = "lblDes"
        Me.lblDes.Size = New System.Drawing.Size(424, 22)
        Me.lblDes.TabIndex = 114
        Me.lblDes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_G
        '
        Me.C_G.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_G.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_G.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.C_G.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_G.FormattingEnabled = True
        Me.C_G.ItemHeight = 15
        Me.C_G.Items.AddRange(New Object() {"Item ID", "Barcode", "Item Code"})
        Me.C_G.Location = New System.Drawing.Point(138, 64)
        Me.C_G.Name = "C_G"
        Me.C_G.Size = New System.Drawing.Size(264, 23)
        Me.C_G.TabIndex = 113
        '
        'K_SP
        '
        Me.K_SP.AutoSize = True
        Me.K_SP.Checked = True
        Me.K_SP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.K_SP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SP.Location = New System.Drawing.Point(408, 68)
        Me.K_SP.Name = "K_SP"
        Me.K_SP.Size = New System.Drawing.Size(84, 19)
        Me.K_SP.TabIndex = 112
        Me.K_SP.Text = "Show Price"
        Me.K_SP.UseVisualStyleBackColor = True
        '
        'C_F
        '
        Me.C_F.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.C_F.FormattingEnabled = True
        Me.C_F.Items.AddRange(New Object() {"FORMAT_01", "FORMAT_02", "FORMAT_03", "FORMAT_04", "FORMAT_05", "FORMAT_06", "FORMAT_07", "FORMAT_08", "FORMAT_09"})
        Me.C_F.Location = New System.Drawing.Point(138, 34)
        Me.C_F.Name = "C_F"
        Me.C_F.Size = New System.Drawing.Size(264, 23)
        Me.C_F.TabIndex = 111
        Me.C_F.TabStop = False
        '
        'DGV
        '
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV.GridColor = System.Drawing.SystemColors.Control
        Me.DGV.IsAllowUserToDeleteCells = True
        Me.DGV.IsDisplayRowNumber = True
        Me.DGV.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV.Location = New System.Drawing.Point(12, 93)
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 23
        Me.DGV.ShowButtonImage = CType(resources.GetObject("DGV.ShowButtonImage"), System.Drawing.Image)
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(820, 456)
        Me.DGV.TabIndex = 115
        '
        'MT_ITE_BAR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 561)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.lblDes)
        Me.Controls.Add(Me.C_G)
        Me.Controls.Add(Me.K_SP)
        Me.Controls.Add(Me.C_F)
        Me.Controls.Add(Me.L_Name)
        Me.Controls.Add(Me.L_Id)
        Me.Controls.Add(Me.MAIN)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "MT_ITE_BAR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MT_ITE_BAR"
        Me.Text = "Location"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_PRE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MS_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_Id As System.Windows.Forms.Label
    Friend WithEvents L_Name As System.Windows.Forms.Label
    Friend WithEvents M_PRINT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblDes As System.Windows.Forms.Label
    Friend WithEvents C_G As System.Windows.Forms.ComboBox
    Friend WithEvents K_SP As System.Windows.Forms.CheckBox
    Friend WithEvents C_F As System.Windows.Forms.ComboBox
    Public WithEvents DGV As CustomClass.CustomDataGridView
End Class
