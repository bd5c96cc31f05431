<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_LOC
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
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_POS = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_IMPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_EXPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.L_Id = New System.Windows.Forms.Label()
        Me.L_Name = New System.Windows.Forms.Label()
        Me.T_NAME = New System.Windows.Forms.TextBox()
        Me.L_Remark = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.K_INA = New System.Windows.Forms.CheckBox()
        Me.K_DEF = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MAIN_1 = New System.Windows.Forms.MenuStrip()
        Me.B_L = New System.Windows.Forms.ToolStripMenuItem()
        Me.B_N = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_Page = New System.Windows.Forms.ToolStripTextBox()
        Me.B_P = New System.Windows.Forms.ToolStripMenuItem()
        Me.B_F = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_Page = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.Label2 = New System.Windows.Forms.Label()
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
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DUP, Me.M_DELETE, Me.M_POS, Me.M_IMPORT, Me.M_EXPORT, Me.M_ATTACH, Me.M_CLOSE})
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
        'M_POS
        '
        Me.M_POS.Name = "M_POS"
        Me.M_POS.Size = New System.Drawing.Size(80, 20)
        Me.M_POS.Text = "POS Setting"
        '
        'M_ATTACH
        '
        Me.M_ATTACH.Name = "M_ATTACH"
        Me.M_ATTACH.Size = New System.Drawing.Size(87, 20)
        Me.M_ATTACH.Text = "Attachments"
        '
        'M_IMPORT
        '
        Me.M_IMPORT.Name = "M_IMPORT"
        Me.M_IMPORT.Size = New System.Drawing.Size(56, 20)
        Me.M_IMPORT.Text = "Import"
        '
        'M_EXPORT
        '
        Me.M_EXPORT.Name = "M_EXPORT"
        Me.M_EXPORT.Size = New System.Drawing.Size(53, 20)
        Me.M_EXPORT.Text = "Export"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'T_ID
        '
        Me.T_ID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(138, 34)
        Me.T_ID.MaxLength = 100
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(528, 23)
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
        Me.T_NAME.Location = New System.Drawing.Point(138, 63)
        Me.T_NAME.MaxLength = 250
        Me.T_NAME.Name = "T_NAME"
        Me.T_NAME.Size = New System.Drawing.Size(694, 23)
        Me.T_NAME.TabIndex = 7
        '
        'L_Remark
        '
        Me.L_Remark.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Remark.Location = New System.Drawing.Point(12, 92)
        Me.L_Remark.Name = "L_Remark"
        Me.L_Remark.Size = New System.Drawing.Size(120, 23)
        Me.L_Remark.TabIndex = 8
        Me.L_Remark.Text = "Remark"
        Me.L_Remark.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DESC
        '
        Me.T_DESC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC.Location = New System.Drawing.Point(138, 92)
        Me.T_DESC.MaxLength = 2000
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.Size = New System.Drawing.Size(694, 23)
        Me.T_DESC.TabIndex = 9
        '
        'K_INA
        '
        Me.K_INA.AutoSize = True
        Me.K_INA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_INA.Location = New System.Drawing.Point(138, 121)
        Me.K_INA.Name = "K_INA"
        Me.K_INA.Size = New System.Drawing.Size(67, 19)
        Me.K_INA.TabIndex = 10
        Me.K_INA.Text = "Inactive"
        Me.K_INA.UseVisualStyleBackColor = True
        '
        'K_DEF
        '
        Me.K_DEF.AutoSize = True
        Me.K_DEF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_DEF.Location = New System.Drawing.Point(220, 121)
        Me.K_DEF.Name = "K_DEF"
        Me.K_DEF.Size = New System.Drawing.Size(140, 19)
        Me.K_DEF.TabIndex = 10
        Me.K_DEF.Text = "Default POS Location"
        Me.K_DEF.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(137, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(2, 23)
        Me.Label4.TabIndex = 2
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.B_L.Text = ">|"
        Me.B_L.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.B_L.Name = "B_L"
        Me.B_L.Padding = New System.Windows.Forms.Padding(0)
        Me.B_L.Size = New System.Drawing.Size(20, 23)
        '
        'B_N
        '
        Me.B_N.Text = ">"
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
        Me.B_P.Text = "<"
        Me.B_P.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_P.Name = "B_P"
        Me.B_P.Padding = New System.Windows.Forms.Padding(0)
        Me.B_P.ShowShortcutKeys = False
        Me.B_P.Size = New System.Drawing.Size(20, 23)
        '
        'B_F
        '
        Me.B_F.Text = "|<"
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
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(672, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 23)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Recommend: 3 Characters"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.DGV.Location = New System.Drawing.Point(12, 146)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Khmer UI", 8.25!)
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 23
        Me.DGV.ShowButtonImage = Nothing
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(820, 388)
        Me.DGV.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Red
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(137, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(2, 23)
        Me.Label2.TabIndex = 6
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MT_LOC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 561)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MAIN_1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.K_INA)
        Me.Controls.Add(Me.K_DEF)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.L_Remark)
        Me.Controls.Add(Me.T_DESC)
        Me.Controls.Add(Me.L_Name)
        Me.Controls.Add(Me.L_Id)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.T_NAME)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "MT_LOC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MT_LOC"
        Me.Text = "Location"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.MAIN_1.ResumeLayout(False)
        Me.MAIN_1.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents L_Id As System.Windows.Forms.Label
    Friend WithEvents L_Name As System.Windows.Forms.Label
    Friend WithEvents L_Remark As System.Windows.Forms.Label
    Friend WithEvents T_DESC As System.Windows.Forms.TextBox
    Friend WithEvents K_INA As System.Windows.Forms.CheckBox
    Public WithEvents K_DEF As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MAIN_1 As System.Windows.Forms.MenuStrip
    Friend WithEvents B_L As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_N As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_Page As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents B_P As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_F As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_Page As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_POS As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_IMPORT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_EXPORT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_DUP As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents T_ID As System.Windows.Forms.TextBox
    Public WithEvents T_NAME As System.Windows.Forms.TextBox
    Public WithEvents DGV As CustomClass.CustomDataGridView
End Class
