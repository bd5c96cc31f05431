<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_PENALTY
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MT_PENALTY))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_Name = New System.Windows.Forms.Label()
        Me.T_NAME = New System.Windows.Forms.TextBox()
        Me.MAIN_1 = New System.Windows.Forms.MenuStrip()
        Me.B_L = New System.Windows.Forms.ToolStripMenuItem()
        Me.B_N = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_Page = New System.Windows.Forms.ToolStripTextBox()
        Me.B_P = New System.Windows.Forms.ToolStripMenuItem()
        Me.B_F = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_Page = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.L_RATE = New System.Windows.Forms.Label()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.T_RATE = New CustomClass.CustomTextBox()
        Me.T_DAY = New CustomClass.CustomTextBox()
        Me.L_DAY = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.L_TYPE = New System.Windows.Forms.Label()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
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
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DUP, Me.M_DELETE, Me.M_ATTACH, Me.M_CLOSE})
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
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        '
        'M_DUP
        '
        Me.M_DUP.Name = "M_DUP"
        Me.M_DUP.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.M_DUP.Size = New System.Drawing.Size(46, 20)
        Me.M_DUP.Text = "Copy"
        '
        'M_DELETE
        '
        Me.M_DELETE.Name = "M_DELETE"
        Me.M_DELETE.Size = New System.Drawing.Size(53, 20)
        Me.M_DELETE.Text = "Delete"
        '
        'M_ATTACH
        '
        Me.M_ATTACH.Name = "M_ATTACH"
        Me.M_ATTACH.Size = New System.Drawing.Size(87, 20)
        Me.M_ATTACH.Text = "Attachments"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'L_Name
        '
        Me.L_Name.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Name.Location = New System.Drawing.Point(12, 34)
        Me.L_Name.Name = "L_Name"
        Me.L_Name.Size = New System.Drawing.Size(120, 23)
        Me.L_Name.TabIndex = 1
        Me.L_Name.Text = "Penalty Name"
        Me.L_Name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_NAME
        '
        Me.T_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME.Location = New System.Drawing.Point(138, 34)
        Me.T_NAME.MaxLength = 250
        Me.T_NAME.Name = "T_NAME"
        Me.T_NAME.Size = New System.Drawing.Size(694, 23)
        Me.T_NAME.TabIndex = 3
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
        Me.MAIN_1.TabIndex = 12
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
        Me.Label2.BackColor = System.Drawing.Color.Red
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(137, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(2, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_RATE
        '
        Me.L_RATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_RATE.Location = New System.Drawing.Point(12, 92)
        Me.L_RATE.Name = "L_RATE"
        Me.L_RATE.Size = New System.Drawing.Size(120, 23)
        Me.L_RATE.TabIndex = 7
        Me.L_RATE.Text = "Penalty Rate"
        Me.L_RATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Khmer UI", 8.25!)
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Khmer UI", 8.25!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV.DefaultCellStyle = DataGridViewCellStyle4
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
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Khmer UI", 8.25!)
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 23
        Me.DGV.ShowButtonImage = CType(resources.GetObject("DGV.ShowButtonImage"), System.Drawing.Image)
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(820, 384)
        Me.DGV.TabIndex = 11
        '
        'T_RATE
        '
        Me.T_RATE.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.T_RATE.CustomTextBoxInputNumber = True
        Me.T_RATE.CustomTextBoxInputNumberInteger = False
        Me.T_RATE.CustomTextBoxReadOnly = False
        Me.T_RATE.Location = New System.Drawing.Point(138, 92)
        Me.T_RATE.Name = "T_RATE"
        Me.T_RATE.Size = New System.Drawing.Size(200, 23)
        Me.T_RATE.TabIndex = 8
        '
        'T_DAY
        '
        Me.T_DAY.CustomTextBoxAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.T_DAY.CustomTextBoxInputNumber = False
        Me.T_DAY.CustomTextBoxInputNumberInteger = True
        Me.T_DAY.CustomTextBoxReadOnly = False
        Me.T_DAY.Location = New System.Drawing.Point(138, 121)
        Me.T_DAY.Name = "T_DAY"
        Me.T_DAY.Size = New System.Drawing.Size(200, 23)
        Me.T_DAY.TabIndex = 10
        '
        'L_DAY
        '
        Me.L_DAY.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DAY.Location = New System.Drawing.Point(12, 121)
        Me.L_DAY.Name = "L_DAY"
        Me.L_DAY.Size = New System.Drawing.Size(120, 23)
        Me.L_DAY.TabIndex = 9
        Me.L_DAY.Text = "Over Days"
        Me.L_DAY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Red
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(137, 63)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(2, 23)
        Me.Label9.TabIndex = 5
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_TYPE
        '
        Me.L_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TYPE.Location = New System.Drawing.Point(12, 63)
        Me.L_TYPE.Name = "L_TYPE"
        Me.L_TYPE.Size = New System.Drawing.Size(120, 23)
        Me.L_TYPE.TabIndex = 4
        Me.L_TYPE.Text = "Caculation Type"
        Me.L_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_TYPE
        '
        Me.C_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.FormattingEnabled = True
        Me.C_TYPE.Location = New System.Drawing.Point(138, 63)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_TYPE.TabIndex = 6
        '
        'MT_PENALTY
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 561)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.L_TYPE)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.T_DAY)
        Me.Controls.Add(Me.L_DAY)
        Me.Controls.Add(Me.T_RATE)
        Me.Controls.Add(Me.L_RATE)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.MAIN_1)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.L_Name)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.T_NAME)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MAIN
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MT_PENALTY"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "MT_PENALTY"
        Me.Text = "Penalty Setting"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.MAIN_1.ResumeLayout(False)
        Me.MAIN_1.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_Name As System.Windows.Forms.Label
    Friend WithEvents T_NAME As System.Windows.Forms.TextBox
    Friend WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents MAIN_1 As System.Windows.Forms.MenuStrip
    Friend WithEvents B_L As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_N As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_Page As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents B_P As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_F As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_Page As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents M_DUP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_RATE As System.Windows.Forms.Label
    Public WithEvents T_RATE As CustomClass.CustomTextBox
    Public WithEvents T_DAY As CustomClass.CustomTextBox
    Friend WithEvents L_DAY As System.Windows.Forms.Label
    Friend WithEvents M_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents L_TYPE As System.Windows.Forms.Label
    Friend WithEvents C_TYPE As System.Windows.Forms.ComboBox
End Class
