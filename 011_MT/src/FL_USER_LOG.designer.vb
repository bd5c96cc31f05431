<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FL_USER_LOG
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FL_USER_LOG))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_OPEN = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_SEARCH = New System.Windows.Forms.TextBox()
        Me.L_SEARCH = New System.Windows.Forms.Label()
        Me.MAIN_1 = New System.Windows.Forms.MenuStrip()
        Me.B_L = New System.Windows.Forms.ToolStripMenuItem()
        Me.B_N = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_Page = New System.Windows.Forms.ToolStripTextBox()
        Me.B_P = New System.Windows.Forms.ToolStripMenuItem()
        Me.B_F = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_Page = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.C_RANGE = New System.Windows.Forms.ComboBox()
        Me.B_SEARCH = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.D_DT = New System.Windows.Forms.DateTimePicker()
        Me.L_DRF = New System.Windows.Forms.Label()
        Me.D_DF = New System.Windows.Forms.DateTimePicker()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.M_EXP = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAIN.SuspendLayout()
        Me.MAIN_1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_OPEN, Me.M_EXP, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(844, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_OPEN
        '
        Me.M_OPEN.Name = "M_OPEN"
        Me.M_OPEN.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.M_OPEN.Size = New System.Drawing.Size(48, 20)
        Me.M_OPEN.Text = "Open"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'T_SEARCH
        '
        Me.T_SEARCH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_SEARCH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SEARCH.Location = New System.Drawing.Point(138, 64)
        Me.T_SEARCH.MaxLength = 100
        Me.T_SEARCH.Name = "T_SEARCH"
        Me.T_SEARCH.Size = New System.Drawing.Size(550, 23)
        Me.T_SEARCH.TabIndex = 8
        '
        'L_SEARCH
        '
        Me.L_SEARCH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SEARCH.Location = New System.Drawing.Point(12, 64)
        Me.L_SEARCH.Name = "L_SEARCH"
        Me.L_SEARCH.Size = New System.Drawing.Size(120, 23)
        Me.L_SEARCH.TabIndex = 7
        Me.L_SEARCH.Text = "Search"
        Me.L_SEARCH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MAIN_1
        '
        Me.MAIN_1.AllowMerge = False
        Me.MAIN_1.AutoSize = False
        Me.MAIN_1.BackColor = System.Drawing.SystemColors.Control
        Me.MAIN_1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.MAIN_1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.B_L, Me.B_N, Me.T_Page, Me.B_P, Me.B_F, Me.L_Page})
        Me.MAIN_1.Location = New System.Drawing.Point(0, 534)
        Me.MAIN_1.Name = "MAIN_1"
        Me.MAIN_1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.MAIN_1.Size = New System.Drawing.Size(844, 27)
        Me.MAIN_1.TabIndex = 11
        '
        'B_L
        '
        Me.B_L.Image = CType(resources.GetObject("B_L.Image"), System.Drawing.Image)
        Me.B_L.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.B_L.Name = "B_L"
        Me.B_L.Padding = New System.Windows.Forms.Padding(0)
        Me.B_L.Size = New System.Drawing.Size(20, 23)
        '
        'B_N
        '
        Me.B_N.Image = CType(resources.GetObject("B_N.Image"), System.Drawing.Image)
        Me.B_N.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_N.Name = "B_N"
        Me.B_N.Padding = New System.Windows.Forms.Padding(0)
        Me.B_N.ShowShortcutKeys = False
        Me.B_N.Size = New System.Drawing.Size(20, 23)
        '
        'T_Page
        '
        Me.T_Page.AutoSize = False
        Me.T_Page.BackColor = System.Drawing.Color.White
        Me.T_Page.Name = "T_Page"
        Me.T_Page.ReadOnly = True
        Me.T_Page.Size = New System.Drawing.Size(50, 23)
        Me.T_Page.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'B_P
        '
        Me.B_P.Image = CType(resources.GetObject("B_P.Image"), System.Drawing.Image)
        Me.B_P.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_P.Name = "B_P"
        Me.B_P.Padding = New System.Windows.Forms.Padding(0)
        Me.B_P.ShowShortcutKeys = False
        Me.B_P.Size = New System.Drawing.Size(20, 23)
        '
        'B_F
        '
        Me.B_F.Image = CType(resources.GetObject("B_F.Image"), System.Drawing.Image)
        Me.B_F.Name = "B_F"
        Me.B_F.Padding = New System.Windows.Forms.Padding(0)
        Me.B_F.Size = New System.Drawing.Size(20, 23)
        '
        'L_Page
        '
        Me.L_Page.AutoToolTip = True
        Me.L_Page.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.L_Page.Name = "L_Page"
        Me.L_Page.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.L_Page.Size = New System.Drawing.Size(123, 23)
        Me.L_Page.Text = "No record in page 1"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Dates"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_RANGE
        '
        Me.C_RANGE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_RANGE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_RANGE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_RANGE.FormattingEnabled = True
        Me.C_RANGE.Location = New System.Drawing.Point(138, 35)
        Me.C_RANGE.Name = "C_RANGE"
        Me.C_RANGE.Size = New System.Drawing.Size(200, 23)
        Me.C_RANGE.TabIndex = 2
        '
        'B_SEARCH
        '
        Me.B_SEARCH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_SEARCH.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SEARCH.Location = New System.Drawing.Point(694, 64)
        Me.B_SEARCH.Name = "B_SEARCH"
        Me.B_SEARCH.Size = New System.Drawing.Size(138, 23)
        Me.B_SEARCH.TabIndex = 9
        Me.B_SEARCH.Text = "Search"
        Me.B_SEARCH.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(519, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 23)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "To"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'D_DT
        '
        Me.D_DT.CustomFormat = "dd-MMM-yyyy"
        Me.D_DT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_DT.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DT.Location = New System.Drawing.Point(578, 35)
        Me.D_DT.Name = "D_DT"
        Me.D_DT.Size = New System.Drawing.Size(110, 23)
        Me.D_DT.TabIndex = 6
        '
        'L_DRF
        '
        Me.L_DRF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DRF.Location = New System.Drawing.Point(344, 35)
        Me.L_DRF.Name = "L_DRF"
        Me.L_DRF.Size = New System.Drawing.Size(53, 23)
        Me.L_DRF.TabIndex = 3
        Me.L_DRF.Text = "From"
        Me.L_DRF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'D_DF
        '
        Me.D_DF.CustomFormat = "dd-MMM-yyyy"
        Me.D_DF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_DF.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DF.Location = New System.Drawing.Point(403, 35)
        Me.D_DF.Name = "D_DF"
        Me.D_DF.Size = New System.Drawing.Size(110, 23)
        Me.D_DF.TabIndex = 4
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
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Khmer UI", 8.25!)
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
        Me.DGV.Location = New System.Drawing.Point(12, 93)
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Khmer UI", 8.25!)
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 23
        Me.DGV.ShowButtonImage = Nothing
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(820, 441)
        Me.DGV.TabIndex = 10
        '
        'M_EXP
        '
        Me.M_EXP.Name = "M_EXP"
        Me.M_EXP.Size = New System.Drawing.Size(99, 20)
        Me.M_EXP.Text = "Export To Excel"
        '
        'FL_USER_LOG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 561)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.C_RANGE)
        Me.Controls.Add(Me.B_SEARCH)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.D_DT)
        Me.Controls.Add(Me.L_DRF)
        Me.Controls.Add(Me.D_DF)
        Me.Controls.Add(Me.MAIN_1)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.L_SEARCH)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.T_SEARCH)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "FL_USER_LOG"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "FL_USER_LOG"
        Me.Text = "Transaction Logs"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.MAIN_1.ResumeLayout(False)
        Me.MAIN_1.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_OPEN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_SEARCH As System.Windows.Forms.TextBox
    Friend WithEvents L_SEARCH As System.Windows.Forms.Label
    Friend WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents MAIN_1 As System.Windows.Forms.MenuStrip
    Friend WithEvents B_L As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_N As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_Page As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents B_P As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_F As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_Page As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents C_RANGE As System.Windows.Forms.ComboBox
    Friend WithEvents B_SEARCH As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents D_DT As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_DRF As System.Windows.Forms.Label
    Friend WithEvents D_DF As System.Windows.Forms.DateTimePicker
    Friend WithEvents M_EXP As System.Windows.Forms.ToolStripMenuItem
End Class
