<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RPT_PY_SD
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RPT_PY_SD))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MainTabs = New System.Windows.Forms.TabControl()
        Me.StandardTab = New System.Windows.Forms.TabPage()
        Me.T_LOGO = New System.Windows.Forms.TextBox()
        Me.K_SYMBOL = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.B_LOGO = New System.Windows.Forms.Button()
        Me.K_LOGO = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SignatureGrid = New CustomClass.CustomDataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.C_HEADER = New System.Windows.Forms.ComboBox()
        Me.CustomTab = New System.Windows.Forms.TabPage()
        Me.ReportNameLabel = New System.Windows.Forms.Label()
        Me.ReportCombo = New System.Windows.Forms.ComboBox()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_PRINT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.C_PRO_PRINT = New System.Windows.Forms.ComboBox()
        Me.K_PRO_PRINT = New System.Windows.Forms.CheckBox()
        Me.MainTabs.SuspendLayout()
        Me.StandardTab.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.SignatureGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CustomTab.SuspendLayout()
        Me.MAIN.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainTabs
        '
        Me.MainTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainTabs.Controls.Add(Me.StandardTab)
        Me.MainTabs.Controls.Add(Me.CustomTab)
        Me.MainTabs.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainTabs.Location = New System.Drawing.Point(0, 63)
        Me.MainTabs.Name = "MainTabs"
        Me.MainTabs.SelectedIndex = 0
        Me.MainTabs.Size = New System.Drawing.Size(684, 458)
        Me.MainTabs.TabIndex = 3
        '
        'StandardTab
        '
        Me.StandardTab.BackColor = System.Drawing.SystemColors.Control
        Me.StandardTab.Controls.Add(Me.T_LOGO)
        Me.StandardTab.Controls.Add(Me.K_SYMBOL)
        Me.StandardTab.Controls.Add(Me.Label1)
        Me.StandardTab.Controls.Add(Me.C_TYPE)
        Me.StandardTab.Controls.Add(Me.B_LOGO)
        Me.StandardTab.Controls.Add(Me.K_LOGO)
        Me.StandardTab.Controls.Add(Me.GroupBox1)
        Me.StandardTab.Controls.Add(Me.Label4)
        Me.StandardTab.Controls.Add(Me.C_HEADER)
        Me.StandardTab.Location = New System.Drawing.Point(4, 24)
        Me.StandardTab.Name = "StandardTab"
        Me.StandardTab.Padding = New System.Windows.Forms.Padding(3)
        Me.StandardTab.Size = New System.Drawing.Size(676, 430)
        Me.StandardTab.TabIndex = 1
        Me.StandardTab.Text = "Standard"
        '
        'T_LOGO
        '
        Me.T_LOGO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_LOGO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_LOGO.Location = New System.Drawing.Point(134, 93)
        Me.T_LOGO.MaxLength = 100
        Me.T_LOGO.Name = "T_LOGO"
        Me.T_LOGO.Size = New System.Drawing.Size(505, 23)
        Me.T_LOGO.TabIndex = 6
        '
        'K_SYMBOL
        '
        Me.K_SYMBOL.AutoSize = True
        Me.K_SYMBOL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SYMBOL.Location = New System.Drawing.Point(11, 68)
        Me.K_SYMBOL.Name = "K_SYMBOL"
        Me.K_SYMBOL.Size = New System.Drawing.Size(149, 19)
        Me.K_SYMBOL.TabIndex = 4
        Me.K_SYMBOL.TabStop = False
        Me.K_SYMBOL.Text = "Show Currency Symbol"
        Me.K_SYMBOL.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Form Templete"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_TYPE
        '
        Me.C_TYPE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.FormattingEnabled = True
        Me.C_TYPE.Items.AddRange(New Object() {"All", "Installment Only", "Payment Schedule Only"})
        Me.C_TYPE.Location = New System.Drawing.Point(134, 37)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(534, 23)
        Me.C_TYPE.TabIndex = 3
        '
        'B_LOGO
        '
        Me.B_LOGO.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_LOGO.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_LOGO.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_LOGO.FlatAppearance.BorderSize = 0
        Me.B_LOGO.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_LOGO.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_LOGO.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_LOGO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_LOGO.Image = CType(resources.GetObject("B_LOGO.Image"), System.Drawing.Image)
        Me.B_LOGO.Location = New System.Drawing.Point(645, 91)
        Me.B_LOGO.Name = "B_LOGO"
        Me.B_LOGO.Size = New System.Drawing.Size(20, 23)
        Me.B_LOGO.TabIndex = 7
        Me.B_LOGO.TabStop = False
        Me.B_LOGO.UseVisualStyleBackColor = True
        '
        'K_LOGO
        '
        Me.K_LOGO.AutoSize = True
        Me.K_LOGO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_LOGO.Location = New System.Drawing.Point(11, 95)
        Me.K_LOGO.Name = "K_LOGO"
        Me.K_LOGO.Size = New System.Drawing.Size(124, 19)
        Me.K_LOGO.TabIndex = 5
        Me.K_LOGO.TabStop = False
        Me.K_LOGO.Text = "Print Chosen Logo"
        Me.K_LOGO.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.SignatureGrid)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 122)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(660, 302)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Signature"
        '
        'SignatureGrid
        '
        Me.SignatureGrid.AllowUserToAddRows = False
        Me.SignatureGrid.AllowUserToDeleteRows = False
        Me.SignatureGrid.AllowUserToResizeColumns = False
        Me.SignatureGrid.AllowUserToResizeRows = False
        Me.SignatureGrid.BackgroundColor = System.Drawing.Color.White
        Me.SignatureGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SignatureGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SignatureGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.SignatureGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.SignatureGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SignatureGrid.GridColor = System.Drawing.SystemColors.Control
        Me.SignatureGrid.IsAllowUserToDeleteCells = True
        Me.SignatureGrid.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.SignatureGrid.IsNumberDoubleIndex = New Integer(-1) {}
        Me.SignatureGrid.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.SignatureGrid.IsNumberIntegerIndex = New Integer(-1) {}
        Me.SignatureGrid.Location = New System.Drawing.Point(3, 19)
        Me.SignatureGrid.MultiSelect = False
        Me.SignatureGrid.Name = "SignatureGrid"
        Me.SignatureGrid.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(4)
        Me.SignatureGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.SignatureGrid.RowHeadersVisible = False
        Me.SignatureGrid.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.SignatureGrid.RowTemplate.Height = 23
        Me.SignatureGrid.ShowButtonImage = CType(resources.GetObject("DGV.ShowButtonImage"), System.Drawing.Image)
        Me.SignatureGrid.ShowButtonIndex = New Integer(-1) {}
        Me.SignatureGrid.ShowEditingIcon = False
        Me.SignatureGrid.Size = New System.Drawing.Size(654, 280)
        Me.SignatureGrid.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 23)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Form Header"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_HEADER
        '
        Me.C_HEADER.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_HEADER.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_HEADER.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_HEADER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_HEADER.FormattingEnabled = True
        Me.C_HEADER.Items.AddRange(New Object() {"Logo + Company Name + Address", "Blank Letter Head", "Letter Head", "None"})
        Me.C_HEADER.Location = New System.Drawing.Point(134, 8)
        Me.C_HEADER.Name = "C_HEADER"
        Me.C_HEADER.Size = New System.Drawing.Size(534, 23)
        Me.C_HEADER.TabIndex = 1
        '
        'CustomTab
        '
        Me.CustomTab.BackColor = System.Drawing.SystemColors.Control
        Me.CustomTab.Controls.Add(Me.ReportNameLabel)
        Me.CustomTab.Controls.Add(Me.ReportCombo)
        Me.CustomTab.Location = New System.Drawing.Point(4, 24)
        Me.CustomTab.Name = "CustomTab"
        Me.CustomTab.Padding = New System.Windows.Forms.Padding(3)
        Me.CustomTab.Size = New System.Drawing.Size(676, 430)
        Me.CustomTab.TabIndex = 0
        Me.CustomTab.Text = "Custom"
        '
        'ReportNameLabel
        '
        Me.ReportNameLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportNameLabel.Location = New System.Drawing.Point(8, 8)
        Me.ReportNameLabel.Name = "ReportNameLabel"
        Me.ReportNameLabel.Size = New System.Drawing.Size(120, 23)
        Me.ReportNameLabel.TabIndex = 4
        Me.ReportNameLabel.Text = "Report Name"
        Me.ReportNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ReportCombo
        '
        Me.ReportCombo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReportCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ReportCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ReportCombo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportCombo.FormattingEnabled = True
        Me.ReportCombo.ItemHeight = 15
        Me.ReportCombo.Location = New System.Drawing.Point(134, 8)
        Me.ReportCombo.Name = "ReportCombo"
        Me.ReportCombo.Size = New System.Drawing.Size(534, 23)
        Me.ReportCombo.TabIndex = 5
        '
        'MAIN
        '
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_PRINT, Me.M_SAVE, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.ShowItemToolTips = True
        Me.MAIN.Size = New System.Drawing.Size(684, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_PRINT
        '
        Me.M_PRINT.Name = "M_PRINT"
        Me.M_PRINT.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.M_PRINT.Size = New System.Drawing.Size(60, 20)
        Me.M_PRINT.Text = "Preview"
        Me.M_PRINT.ToolTipText = "Preview Report"
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        Me.M_SAVE.ToolTipText = "Save"
        Me.M_SAVE.Visible = False
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Template Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_PRO_PRINT
        '
        Me.C_PRO_PRINT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_PRO_PRINT.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PRO_PRINT.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PRO_PRINT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PRO_PRINT.FormattingEnabled = True
        Me.C_PRO_PRINT.Location = New System.Drawing.Point(138, 34)
        Me.C_PRO_PRINT.Name = "C_PRO_PRINT"
        Me.C_PRO_PRINT.Size = New System.Drawing.Size(534, 23)
        Me.C_PRO_PRINT.TabIndex = 2
        '
        'K_PRO_PRINT
        '
        Me.K_PRO_PRINT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.K_PRO_PRINT.AutoSize = True
        Me.K_PRO_PRINT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_PRO_PRINT.Location = New System.Drawing.Point(476, 36)
        Me.K_PRO_PRINT.Name = "K_PRO_PRINT"
        Me.K_PRO_PRINT.Size = New System.Drawing.Size(196, 19)
        Me.K_PRO_PRINT.TabIndex = 8
        Me.K_PRO_PRINT.Text = "User can change printing option"
        Me.K_PRO_PRINT.UseVisualStyleBackColor = True
        '
        'PaymentSchedulePrintForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 521)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.C_PRO_PRINT)
        Me.Controls.Add(Me.MainTabs)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.K_PRO_PRINT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RPT_PY_SD"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "RPT_PY_SD"
        Me.Text = "Payment Schedule"
        Me.MainTabs.ResumeLayout(False)
        Me.StandardTab.ResumeLayout(False)
        Me.StandardTab.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.SignatureGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CustomTab.ResumeLayout(False)
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainTabs As System.Windows.Forms.TabControl
    Friend WithEvents CustomTab As System.Windows.Forms.TabPage
    Friend WithEvents StandardTab As System.Windows.Forms.TabPage
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents C_HEADER As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents SignatureGrid As CustomClass.CustomDataGridView
    Friend WithEvents K_LOGO As System.Windows.Forms.CheckBox
    Friend WithEvents B_LOGO As System.Windows.Forms.Button
    Friend WithEvents T_LOGO As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents C_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents K_SYMBOL As System.Windows.Forms.CheckBox
    Friend WithEvents ReportNameLabel As System.Windows.Forms.Label
    Friend WithEvents ReportCombo As System.Windows.Forms.ComboBox
    Public WithEvents M_PRINT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents C_PRO_PRINT As System.Windows.Forms.ComboBox
    Public WithEvents K_PRO_PRINT As System.Windows.Forms.CheckBox
End Class
