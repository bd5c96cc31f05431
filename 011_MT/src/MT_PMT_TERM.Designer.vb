<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_PMT_TERM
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MT_PMT_TERM))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_PS = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_IMPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_EXPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.L_NAME = New System.Windows.Forms.Label()
        Me.T_NAME = New System.Windows.Forms.TextBox()
        Me.L_DAY_DUE1 = New System.Windows.Forms.Label()
        Me.T_DAY_DUE1 = New System.Windows.Forms.TextBox()
        Me.K_INA = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MAIN_1 = New System.Windows.Forms.MenuStrip()
        Me.B_L = New System.Windows.Forms.ToolStripMenuItem()
        Me.B_N = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_Page = New System.Windows.Forms.ToolStripTextBox()
        Me.B_P = New System.Windows.Forms.ToolStripMenuItem()
        Me.B_F = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_Page = New System.Windows.Forms.ToolStripMenuItem()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.L_DISC1 = New System.Windows.Forms.Label()
        Me.T_DISC1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.L_DAY_DISC1 = New System.Windows.Forms.Label()
        Me.T_DAY_DISC1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.T_DAY_DUE2 = New System.Windows.Forms.TextBox()
        Me.L_DAY_DUE2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.T_MIN_PAY = New System.Windows.Forms.TextBox()
        Me.L_MIN_PAY = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.T_DISC2 = New System.Windows.Forms.TextBox()
        Me.L_DISC2 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.T_DAY_DISC2 = New System.Windows.Forms.TextBox()
        Me.L_DAY_DISC2 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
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
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DUP, Me.M_DELETE, Me.M_PS, Me.M_IMPORT, Me.M_EXPORT, Me.M_ATTACH, Me.M_CLOSE})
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
        'M_PS
        '
        Me.M_PS.Name = "M_PS"
        Me.M_PS.Size = New System.Drawing.Size(59, 20)
        Me.M_PS.Text = "Leasing"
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
        'T_ID
        '
        Me.T_ID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(158, 34)
        Me.T_ID.MaxLength = 100
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(674, 23)
        Me.T_ID.TabIndex = 3
        '
        'L_ID
        '
        Me.L_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID.Location = New System.Drawing.Point(12, 34)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(140, 23)
        Me.L_ID.TabIndex = 1
        Me.L_ID.Text = "Payment Term Code"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_NAME
        '
        Me.L_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NAME.Location = New System.Drawing.Point(12, 63)
        Me.L_NAME.Name = "L_NAME"
        Me.L_NAME.Size = New System.Drawing.Size(140, 23)
        Me.L_NAME.TabIndex = 4
        Me.L_NAME.Text = "Description"
        Me.L_NAME.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_NAME
        '
        Me.T_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME.Location = New System.Drawing.Point(158, 63)
        Me.T_NAME.MaxLength = 250
        Me.T_NAME.Name = "T_NAME"
        Me.T_NAME.Size = New System.Drawing.Size(674, 23)
        Me.T_NAME.TabIndex = 6
        '
        'L_DAY_DUE1
        '
        Me.L_DAY_DUE1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DAY_DUE1.Location = New System.Drawing.Point(12, 121)
        Me.L_DAY_DUE1.Name = "L_DAY_DUE1"
        Me.L_DAY_DUE1.Size = New System.Drawing.Size(140, 23)
        Me.L_DAY_DUE1.TabIndex = 10
        Me.L_DAY_DUE1.Text = "Net due in"
        Me.L_DAY_DUE1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DAY_DUE1
        '
        Me.T_DAY_DUE1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DAY_DUE1.Location = New System.Drawing.Point(158, 121)
        Me.T_DAY_DUE1.MaxLength = 2000
        Me.T_DAY_DUE1.Name = "T_DAY_DUE1"
        Me.T_DAY_DUE1.Size = New System.Drawing.Size(100, 23)
        Me.T_DAY_DUE1.TabIndex = 11
        '
        'K_INA
        '
        Me.K_INA.AutoSize = True
        Me.K_INA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_INA.Location = New System.Drawing.Point(158, 210)
        Me.K_INA.Name = "K_INA"
        Me.K_INA.Size = New System.Drawing.Size(67, 19)
        Me.K_INA.TabIndex = 31
        Me.K_INA.Text = "Inactive"
        Me.K_INA.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(158, 34)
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
        Me.MAIN_1.TabIndex = 33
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
        Me.DGV.Location = New System.Drawing.Point(12, 237)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Khmer UI", 8.25!)
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 23
        Me.DGV.ShowButtonImage = CType(resources.GetObject("DGV.ShowButtonImage"), System.Drawing.Image)
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(820, 297)
        Me.DGV.TabIndex = 32
        '
        'L_DISC1
        '
        Me.L_DISC1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DISC1.Location = New System.Drawing.Point(12, 150)
        Me.L_DISC1.Name = "L_DISC1"
        Me.L_DISC1.Size = New System.Drawing.Size(140, 23)
        Me.L_DISC1.TabIndex = 16
        Me.L_DISC1.Text = "Discount perentage is"
        Me.L_DISC1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DISC1
        '
        Me.T_DISC1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DISC1.Location = New System.Drawing.Point(158, 150)
        Me.T_DISC1.MaxLength = 2000
        Me.T_DISC1.Name = "T_DISC1"
        Me.T_DISC1.Size = New System.Drawing.Size(100, 23)
        Me.T_DISC1.TabIndex = 17
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(264, 121)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 23)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "days"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(264, 150)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 23)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "%"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(264, 179)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 23)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "days"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_DAY_DISC1
        '
        Me.L_DAY_DISC1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DAY_DISC1.Location = New System.Drawing.Point(12, 179)
        Me.L_DAY_DISC1.Name = "L_DAY_DISC1"
        Me.L_DAY_DISC1.Size = New System.Drawing.Size(140, 23)
        Me.L_DAY_DISC1.TabIndex = 22
        Me.L_DAY_DISC1.Text = "Discount if paid within"
        Me.L_DAY_DISC1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DAY_DISC1
        '
        Me.T_DAY_DISC1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DAY_DISC1.Location = New System.Drawing.Point(158, 179)
        Me.T_DAY_DISC1.MaxLength = 2000
        Me.T_DAY_DISC1.Name = "T_DAY_DISC1"
        Me.T_DAY_DISC1.Size = New System.Drawing.Size(100, 23)
        Me.T_DAY_DISC1.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(658, 121)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 23)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "th day of the month"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DAY_DUE2
        '
        Me.T_DAY_DUE2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DAY_DUE2.Location = New System.Drawing.Point(552, 121)
        Me.T_DAY_DUE2.MaxLength = 2000
        Me.T_DAY_DUE2.Name = "T_DAY_DUE2"
        Me.T_DAY_DUE2.Size = New System.Drawing.Size(100, 23)
        Me.T_DAY_DUE2.TabIndex = 14
        '
        'L_DAY_DUE2
        '
        Me.L_DAY_DUE2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DAY_DUE2.Location = New System.Drawing.Point(346, 121)
        Me.L_DAY_DUE2.Name = "L_DAY_DUE2"
        Me.L_DAY_DUE2.Size = New System.Drawing.Size(200, 23)
        Me.L_DAY_DUE2.TabIndex = 13
        Me.L_DAY_DUE2.Text = "Net due before the"
        Me.L_DAY_DUE2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(658, 208)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 23)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "days of due date"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_MIN_PAY
        '
        Me.T_MIN_PAY.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_MIN_PAY.Location = New System.Drawing.Point(552, 208)
        Me.T_MIN_PAY.MaxLength = 2000
        Me.T_MIN_PAY.Name = "T_MIN_PAY"
        Me.T_MIN_PAY.Size = New System.Drawing.Size(100, 23)
        Me.T_MIN_PAY.TabIndex = 29
        '
        'L_MIN_PAY
        '
        Me.L_MIN_PAY.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_MIN_PAY.Location = New System.Drawing.Point(346, 208)
        Me.L_MIN_PAY.Name = "L_MIN_PAY"
        Me.L_MIN_PAY.Size = New System.Drawing.Size(200, 23)
        Me.L_MIN_PAY.TabIndex = 28
        Me.L_MIN_PAY.Text = "Due the next month if issued within"
        Me.L_MIN_PAY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(658, 150)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 23)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "%"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DISC2
        '
        Me.T_DISC2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DISC2.Location = New System.Drawing.Point(552, 150)
        Me.T_DISC2.MaxLength = 2000
        Me.T_DISC2.Name = "T_DISC2"
        Me.T_DISC2.Size = New System.Drawing.Size(100, 23)
        Me.T_DISC2.TabIndex = 20
        '
        'L_DISC2
        '
        Me.L_DISC2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DISC2.Location = New System.Drawing.Point(346, 150)
        Me.L_DISC2.Name = "L_DISC2"
        Me.L_DISC2.Size = New System.Drawing.Size(200, 23)
        Me.L_DISC2.TabIndex = 19
        Me.L_DISC2.Text = "Discount percentage is"
        Me.L_DISC2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(658, 179)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(120, 23)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "th day of the month"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DAY_DISC2
        '
        Me.T_DAY_DISC2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DAY_DISC2.Location = New System.Drawing.Point(552, 179)
        Me.T_DAY_DISC2.MaxLength = 2000
        Me.T_DAY_DISC2.Name = "T_DAY_DISC2"
        Me.T_DAY_DISC2.Size = New System.Drawing.Size(100, 23)
        Me.T_DAY_DISC2.TabIndex = 26
        '
        'L_DAY_DISC2
        '
        Me.L_DAY_DISC2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DAY_DISC2.Location = New System.Drawing.Point(346, 179)
        Me.L_DAY_DISC2.Name = "L_DAY_DISC2"
        Me.L_DAY_DISC2.Size = New System.Drawing.Size(200, 23)
        Me.L_DAY_DISC2.TabIndex = 25
        Me.L_DAY_DISC2.Text = "Discount if paid before the"
        Me.L_DAY_DISC2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Red
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(158, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(2, 23)
        Me.Label2.TabIndex = 5
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Red
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(158, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(2, 23)
        Me.Label3.TabIndex = 8
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_TYPE
        '
        Me.L_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TYPE.Location = New System.Drawing.Point(12, 92)
        Me.L_TYPE.Name = "L_TYPE"
        Me.L_TYPE.Size = New System.Drawing.Size(140, 23)
        Me.L_TYPE.TabIndex = 7
        Me.L_TYPE.Text = "Type"
        Me.L_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_TYPE
        '
        Me.C_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.FormattingEnabled = True
        Me.C_TYPE.Items.AddRange(New Object() {"Standard", "Date Driven", "Leasing"})
        Me.C_TYPE.Location = New System.Drawing.Point(158, 92)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_TYPE.TabIndex = 9
        '
        'MT_PMT_TERM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 561)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.L_TYPE)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.T_DAY_DISC2)
        Me.Controls.Add(Me.L_DAY_DISC2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.T_DISC2)
        Me.Controls.Add(Me.L_DISC2)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.T_MIN_PAY)
        Me.Controls.Add(Me.L_MIN_PAY)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.T_DAY_DUE2)
        Me.Controls.Add(Me.L_DAY_DUE2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.T_DAY_DISC1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.T_DISC1)
        Me.Controls.Add(Me.MAIN_1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.K_INA)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.T_DAY_DUE1)
        Me.Controls.Add(Me.L_NAME)
        Me.Controls.Add(Me.T_NAME)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.L_DAY_DISC1)
        Me.Controls.Add(Me.L_DISC1)
        Me.Controls.Add(Me.L_DAY_DUE1)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.T_ID)
        Me.Name = "MT_PMT_TERM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MT_PMT_TERM"
        Me.Text = "Payment Term"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.MAIN_1.ResumeLayout(False)
        Me.MAIN_1.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Friend WithEvents L_NAME As System.Windows.Forms.Label
    Friend WithEvents L_DAY_DUE1 As System.Windows.Forms.Label
    Friend WithEvents T_DAY_DUE1 As System.Windows.Forms.TextBox
    Friend WithEvents K_INA As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MAIN_1 As System.Windows.Forms.MenuStrip
    Friend WithEvents B_L As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_N As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_Page As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents B_P As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_F As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_Page As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_DISC1 As System.Windows.Forms.Label
    Friend WithEvents T_DISC1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents L_DAY_DISC1 As System.Windows.Forms.Label
    Friend WithEvents T_DAY_DISC1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents T_DAY_DUE2 As System.Windows.Forms.TextBox
    Friend WithEvents L_DAY_DUE2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents T_MIN_PAY As System.Windows.Forms.TextBox
    Friend WithEvents L_MIN_PAY As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents T_DISC2 As System.Windows.Forms.TextBox
    Friend WithEvents L_DISC2 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents T_DAY_DISC2 As System.Windows.Forms.TextBox
    Friend WithEvents L_DAY_DISC2 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents T_ID As System.Windows.Forms.TextBox
    Public WithEvents T_NAME As System.Windows.Forms.TextBox
    Public WithEvents M_IMPORT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_EXPORT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_DUP As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents M_PS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents L_TYPE As System.Windows.Forms.Label
    Friend WithEvents C_TYPE As System.Windows.Forms.ComboBox
End Class
