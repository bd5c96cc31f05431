<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FL_USER_LIST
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FL_USER_LIST))
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_EDIT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_PRO = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.DGV1 = New CustomClass.CustomDataGridView()
        Me.TC = New System.Windows.Forms.TabControl()
        Me.TP1 = New System.Windows.Forms.TabPage()
        Me.L_ID2 = New System.Windows.Forms.Label()
        Me.LB1_2 = New System.Windows.Forms.ListBox()
        Me.L_ID1 = New System.Windows.Forms.Label()
        Me.LB1_1 = New System.Windows.Forms.ListBox()
        Me.TP2 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DGV2 = New CustomClass.CustomDataGridView()
        Me.LB2 = New System.Windows.Forms.ListBox()
        Me.TP3 = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DGV3 = New CustomClass.CustomDataGridView()
        Me.LB3 = New System.Windows.Forms.ListBox()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TC.SuspendLayout()
        Me.TP1.SuspendLayout()
        Me.TP2.SuspendLayout()
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP3.SuspendLayout()
        CType(Me.DGV3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_EDIT, Me.M_DUP, Me.M_DELETE, Me.M_PRO, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.ShowItemToolTips = True
        Me.MAIN.Size = New System.Drawing.Size(784, 24)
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
        'M_DUP
        '
        Me.M_DUP.Name = "M_DUP"
        Me.M_DUP.Size = New System.Drawing.Size(46, 20)
        Me.M_DUP.Text = "Copy"
        '
        'M_DELETE
        '
        Me.M_DELETE.Name = "M_DELETE"
        Me.M_DELETE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.M_DELETE.Size = New System.Drawing.Size(53, 20)
        Me.M_DELETE.Text = "Delete"
        '
        'M_PRO
        '
        Me.M_PRO.Name = "M_PRO"
        Me.M_PRO.Size = New System.Drawing.Size(53, 20)
        Me.M_PRO.Text = "Profile"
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
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        Me.DGV1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV1.BackgroundColor = System.Drawing.Color.White
        Me.DGV1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV1.ColumnHeadersHeight = 24
        Me.DGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV1.DefaultCellStyle = DataGridViewCellStyle3
        Me.DGV1.GridColor = System.Drawing.SystemColors.Control
        Me.DGV1.IsDisplayRowNumber = True
        Me.DGV1.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV1.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV1.Location = New System.Drawing.Point(3, 3)
        Me.DGV1.MultiSelect = False
        Me.DGV1.Name = "DGV1"
        Me.DGV1.ReadOnly = True
        Me.DGV1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV1.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DGV1.RowHeadersWidth = 18
        Me.DGV1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV1.RowTemplate.Height = 24
        Me.DGV1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV1.ShowButtonImage = CType(resources.GetObject("DGV1.ShowButtonImage"), System.Drawing.Image)
        Me.DGV1.ShowButtonIndex = New Integer(-1) {}
        Me.DGV1.ShowEditingIcon = False
        Me.DGV1.Size = New System.Drawing.Size(770, 300)
        Me.DGV1.TabIndex = 49
        '
        'TC
        '
        Me.TC.Controls.Add(Me.TP1)
        Me.TC.Controls.Add(Me.TP2)
        Me.TC.Controls.Add(Me.TP3)
        Me.TC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TC.Location = New System.Drawing.Point(0, 24)
        Me.TC.Name = "TC"
        Me.TC.SelectedIndex = 0
        Me.TC.Size = New System.Drawing.Size(784, 537)
        Me.TC.TabIndex = 52
        '
        'TP1
        '
        Me.TP1.BackColor = System.Drawing.SystemColors.Control
        Me.TP1.Controls.Add(Me.L_ID2)
        Me.TP1.Controls.Add(Me.LB1_2)
        Me.TP1.Controls.Add(Me.L_ID1)
        Me.TP1.Controls.Add(Me.DGV1)
        Me.TP1.Controls.Add(Me.LB1_1)
        Me.TP1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TP1.Location = New System.Drawing.Point(4, 24)
        Me.TP1.Name = "TP1"
        Me.TP1.Padding = New System.Windows.Forms.Padding(3)
        Me.TP1.Size = New System.Drawing.Size(776, 509)
        Me.TP1.TabIndex = 0
        Me.TP1.Text = "Users"
        '
        'L_ID2
        '
        Me.L_ID2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID2.Location = New System.Drawing.Point(473, 316)
        Me.L_ID2.Name = "L_ID2"
        Me.L_ID2.Size = New System.Drawing.Size(300, 23)
        Me.L_ID2.TabIndex = 53
        Me.L_ID2.Text = "Printing Template Assigned"
        Me.L_ID2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB1_2
        '
        Me.LB1_2.BackColor = System.Drawing.SystemColors.Control
        Me.LB1_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LB1_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB1_2.FormattingEnabled = True
        Me.LB1_2.IntegralHeight = False
        Me.LB1_2.ItemHeight = 15
        Me.LB1_2.Location = New System.Drawing.Point(473, 342)
        Me.LB1_2.Name = "LB1_2"
        Me.LB1_2.Size = New System.Drawing.Size(300, 164)
        Me.LB1_2.TabIndex = 54
        '
        'L_ID1
        '
        Me.L_ID1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID1.Location = New System.Drawing.Point(3, 316)
        Me.L_ID1.Name = "L_ID1"
        Me.L_ID1.Size = New System.Drawing.Size(300, 23)
        Me.L_ID1.TabIndex = 51
        Me.L_ID1.Text = "Roles Assigned"
        Me.L_ID1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB1_1
        '
        Me.LB1_1.BackColor = System.Drawing.SystemColors.Control
        Me.LB1_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LB1_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB1_1.FormattingEnabled = True
        Me.LB1_1.IntegralHeight = False
        Me.LB1_1.ItemHeight = 15
        Me.LB1_1.Location = New System.Drawing.Point(3, 342)
        Me.LB1_1.Name = "LB1_1"
        Me.LB1_1.Size = New System.Drawing.Size(300, 164)
        Me.LB1_1.TabIndex = 52
        '
        'TP2
        '
        Me.TP2.BackColor = System.Drawing.SystemColors.Control
        Me.TP2.Controls.Add(Me.Label1)
        Me.TP2.Controls.Add(Me.DGV2)
        Me.TP2.Controls.Add(Me.LB2)
        Me.TP2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TP2.Location = New System.Drawing.Point(4, 24)
        Me.TP2.Name = "TP2"
        Me.TP2.Padding = New System.Windows.Forms.Padding(3)
        Me.TP2.Size = New System.Drawing.Size(776, 509)
        Me.TP2.TabIndex = 1
        Me.TP2.Text = "Roles"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 316)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(300, 23)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Users Assigned"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DGV2
        '
        Me.DGV2.AllowUserToAddRows = False
        Me.DGV2.AllowUserToDeleteRows = False
        Me.DGV2.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        Me.DGV2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DGV2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV2.BackgroundColor = System.Drawing.Color.White
        Me.DGV2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV2.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DGV2.ColumnHeadersHeight = 24
        Me.DGV2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV2.DefaultCellStyle = DataGridViewCellStyle7
        Me.DGV2.GridColor = System.Drawing.SystemColors.Control
        Me.DGV2.IsDisplayRowNumber = True
        Me.DGV2.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV2.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV2.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV2.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV2.Location = New System.Drawing.Point(3, 3)
        Me.DGV2.MultiSelect = False
        Me.DGV2.Name = "DGV2"
        Me.DGV2.ReadOnly = True
        Me.DGV2.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV2.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DGV2.RowHeadersWidth = 18
        Me.DGV2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV2.RowTemplate.Height = 24
        Me.DGV2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV2.ShowButtonImage = CType(resources.GetObject("DGV2.ShowButtonImage"), System.Drawing.Image)
        Me.DGV2.ShowButtonIndex = New Integer(-1) {}
        Me.DGV2.ShowEditingIcon = False
        Me.DGV2.Size = New System.Drawing.Size(770, 300)
        Me.DGV2.TabIndex = 50
        '
        'LB2
        '
        Me.LB2.BackColor = System.Drawing.SystemColors.Control
        Me.LB2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LB2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB2.FormattingEnabled = True
        Me.LB2.IntegralHeight = False
        Me.LB2.ItemHeight = 15
        Me.LB2.Location = New System.Drawing.Point(3, 342)
        Me.LB2.Name = "LB2"
        Me.LB2.Size = New System.Drawing.Size(300, 164)
        Me.LB2.TabIndex = 54
        '
        'TP3
        '
        Me.TP3.BackColor = System.Drawing.SystemColors.Control
        Me.TP3.Controls.Add(Me.Label2)
        Me.TP3.Controls.Add(Me.DGV3)
        Me.TP3.Controls.Add(Me.LB3)
        Me.TP3.Location = New System.Drawing.Point(4, 24)
        Me.TP3.Name = "TP3"
        Me.TP3.Size = New System.Drawing.Size(776, 509)
        Me.TP3.TabIndex = 2
        Me.TP3.Text = "Printing Template"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 316)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(300, 23)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "Users Assigned"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DGV3
        '
        Me.DGV3.AllowUserToAddRows = False
        Me.DGV3.AllowUserToDeleteRows = False
        Me.DGV3.AllowUserToResizeRows = False
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.White
        Me.DGV3.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.DGV3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV3.BackgroundColor = System.Drawing.Color.White
        Me.DGV3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV3.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV3.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DGV3.ColumnHeadersHeight = 24
        Me.DGV3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV3.GridColor = System.Drawing.SystemColors.Control
        Me.DGV3.IsDisplayRowNumber = True
        Me.DGV3.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV3.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV3.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV3.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV3.Location = New System.Drawing.Point(3, 3)
        Me.DGV3.MultiSelect = False
        Me.DGV3.Name = "DGV3"
        Me.DGV3.ReadOnly = True
        Me.DGV3.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV3.RowHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.DGV3.RowHeadersWidth = 18
        Me.DGV3.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV3.RowTemplate.Height = 24
        Me.DGV3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV3.ShowButtonImage = CType(resources.GetObject("DGV3.ShowButtonImage"), System.Drawing.Image)
        Me.DGV3.ShowButtonIndex = New Integer(-1) {}
        Me.DGV3.ShowEditingIcon = False
        Me.DGV3.Size = New System.Drawing.Size(770, 300)
        Me.DGV3.TabIndex = 55
        '
        'LB3
        '
        Me.LB3.BackColor = System.Drawing.SystemColors.Control
        Me.LB3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LB3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB3.FormattingEnabled = True
        Me.LB3.IntegralHeight = False
        Me.LB3.ItemHeight = 15
        Me.LB3.Location = New System.Drawing.Point(3, 342)
        Me.LB3.Name = "LB3"
        Me.LB3.Size = New System.Drawing.Size(300, 164)
        Me.LB3.TabIndex = 57
        '
        'FL_USER_LIST
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.TC)
        Me.Controls.Add(Me.MAIN)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FL_USER_LIST"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "FL_USER_LIST"
        Me.Text = "Users and Roles"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TC.ResumeLayout(False)
        Me.TP1.ResumeLayout(False)
        Me.TP2.ResumeLayout(False)
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP3.ResumeLayout(False)
        CType(Me.DGV3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DGV1 As CustomClass.CustomDataGridView
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_EDIT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_PRO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_DUP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TC As System.Windows.Forms.TabControl
    Friend WithEvents TP1 As System.Windows.Forms.TabPage
    Friend WithEvents TP2 As System.Windows.Forms.TabPage
    Friend WithEvents DGV2 As CustomClass.CustomDataGridView
    Friend WithEvents L_ID1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LB1_1 As System.Windows.Forms.ListBox
    Friend WithEvents LB2 As System.Windows.Forms.ListBox
    Friend WithEvents TP3 As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DGV3 As CustomClass.CustomDataGridView
    Friend WithEvents LB3 As System.Windows.Forms.ListBox
    Friend WithEvents L_ID2 As System.Windows.Forms.Label
    Friend WithEvents LB1_2 As System.Windows.Forms.ListBox
End Class
