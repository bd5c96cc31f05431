<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_DIALOG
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_DIALOG))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.L_TITLE = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.L_SEARCH = New System.Windows.Forms.Label()
        Me.B_CANCEL = New System.Windows.Forms.PictureBox()
        Me.B_OK = New System.Windows.Forms.PictureBox()
        Me.TouchKeyboard1 = New DevComponents.DotNetBar.Keyboard.TouchKeyboard()
        Me.D_FROM = New System.Windows.Forms.DateTimePicker()
        Me.L_FROM = New System.Windows.Forms.Label()
        Me.L_TO = New System.Windows.Forms.Label()
        Me.D_TO = New System.Windows.Forms.DateTimePicker()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_CANCEL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_OK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.L_TITLE)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(830, 40)
        Me.Panel1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(765, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(62, 37)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'L_TITLE
        '
        Me.L_TITLE.BackColor = System.Drawing.Color.Transparent
        Me.L_TITLE.Dock = System.Windows.Forms.DockStyle.Left
        Me.L_TITLE.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TITLE.Location = New System.Drawing.Point(0, 0)
        Me.L_TITLE.Name = "L_TITLE"
        Me.L_TITLE.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.L_TITLE.Size = New System.Drawing.Size(258, 40)
        Me.L_TITLE.TabIndex = 0
        Me.L_TITLE.Text = "Reprint"
        Me.L_TITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(118, 46)
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(176, 29)
        Me.T_ID.TabIndex = 0
        '
        'L_SEARCH
        '
        Me.L_SEARCH.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SEARCH.Location = New System.Drawing.Point(12, 46)
        Me.L_SEARCH.Name = "L_SEARCH"
        Me.L_SEARCH.Size = New System.Drawing.Size(100, 29)
        Me.L_SEARCH.TabIndex = 6
        Me.L_SEARCH.Text = "Search"
        Me.L_SEARCH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CANCEL.Image = CType(resources.GetObject("B_CANCEL.Image"), System.Drawing.Image)
        Me.B_CANCEL.Location = New System.Drawing.Point(768, 438)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(50, 50)
        Me.B_CANCEL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_CANCEL.TabIndex = 11
        Me.B_CANCEL.TabStop = False
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_OK.Image = CType(resources.GetObject("B_OK.Image"), System.Drawing.Image)
        Me.B_OK.Location = New System.Drawing.Point(712, 438)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(50, 50)
        Me.B_OK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_OK.TabIndex = 10
        Me.B_OK.TabStop = False
        '
        'TouchKeyboard1
        '
        Me.TouchKeyboard1.FloatingLocation = New System.Drawing.Point(0, 0)
        Me.TouchKeyboard1.Location = New System.Drawing.Point(0, 0)
        Me.TouchKeyboard1.Text = ""
        '
        'D_FROM
        '
        Me.D_FROM.CustomFormat = "dd-MMM-yyyy"
        Me.D_FROM.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.D_FROM.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_FROM.Location = New System.Drawing.Point(406, 46)
        Me.D_FROM.Name = "D_FROM"
        Me.D_FROM.Size = New System.Drawing.Size(150, 29)
        Me.D_FROM.TabIndex = 35
        '
        'L_FROM
        '
        Me.L_FROM.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_FROM.Location = New System.Drawing.Point(300, 46)
        Me.L_FROM.Name = "L_FROM"
        Me.L_FROM.Size = New System.Drawing.Size(100, 29)
        Me.L_FROM.TabIndex = 37
        Me.L_FROM.Text = "From Date"
        Me.L_FROM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_TO
        '
        Me.L_TO.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TO.Location = New System.Drawing.Point(562, 46)
        Me.L_TO.Name = "L_TO"
        Me.L_TO.Size = New System.Drawing.Size(100, 29)
        Me.L_TO.TabIndex = 39
        Me.L_TO.Text = "To Date"
        Me.L_TO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'D_TO
        '
        Me.D_TO.CustomFormat = "dd-MMM-yyyy"
        Me.D_TO.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.D_TO.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_TO.Location = New System.Drawing.Point(668, 46)
        Me.D_TO.Name = "D_TO"
        Me.D_TO.Size = New System.Drawing.Size(150, 29)
        Me.D_TO.TabIndex = 38
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeColumns = False
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.ColumnHeadersHeight = 35
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGV.GridColor = System.Drawing.SystemColors.Control
        Me.DGV.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV.Location = New System.Drawing.Point(12, 81)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV.RowHeadersVisible = False
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 35
        Me.DGV.RowTemplate.ReadOnly = True
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV.ShowButtonImage = Nothing
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(806, 351)
        Me.DGV.TabIndex = 40
        '
        'POS_DIALOG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(830, 500)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.L_TO)
        Me.Controls.Add(Me.D_TO)
        Me.Controls.Add(Me.L_FROM)
        Me.Controls.Add(Me.D_FROM)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.L_SEARCH)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "POS_DIALOG"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "POS_CHANGE_UOM"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_CANCEL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_OK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents L_SEARCH As System.Windows.Forms.Label
    Friend WithEvents B_CANCEL As System.Windows.Forms.PictureBox
    Friend WithEvents B_OK As System.Windows.Forms.PictureBox
    Friend WithEvents TouchKeyboard1 As DevComponents.DotNetBar.Keyboard.TouchKeyboard
    Public WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents D_FROM As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_FROM As System.Windows.Forms.Label
    Friend WithEvents L_TO As System.Windows.Forms.Label
    Friend WithEvents D_TO As System.Windows.Forms.DateTimePicker
    Friend WithEvents DGV As CustomClass.CustomDataGridView
    Public WithEvents L_TITLE As System.Windows.Forms.Label
End Class
