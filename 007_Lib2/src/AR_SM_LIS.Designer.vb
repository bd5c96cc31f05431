<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AR_SM_LIS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AR_SM_LIS))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.D_F = New System.Windows.Forms.DateTimePicker()
        Me.D_T = New System.Windows.Forms.DateTimePicker()
        Me.L_RANGE = New System.Windows.Forms.Label()
        Me.L_T = New System.Windows.Forms.Label()
        Me.C_RANGE = New System.Windows.Forms.ComboBox()
        Me.C_STATUS = New System.Windows.Forms.ComboBox()
        Me.L_STATUS = New System.Windows.Forms.Label()
        Me.T_VEN_NAME = New System.Windows.Forms.TextBox()
        Me.B_VEN = New System.Windows.Forms.Button()
        Me.L_VEN = New System.Windows.Forms.Label()
        Me.T_VEN = New System.Windows.Forms.TextBox()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SM = New System.Windows.Forms.ToolStripComboBox()
        Me.M_EDIT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_VIEW_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_VIEW_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'D_F
        '
        Me.D_F.CustomFormat = "dd-MMM-yyyy"
        Me.D_F.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_F.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_F.Location = New System.Drawing.Point(344, 34)
        Me.D_F.Name = "D_F"
        Me.D_F.Size = New System.Drawing.Size(120, 23)
        Me.D_F.TabIndex = 3
        '
        'D_T
        '
        Me.D_T.CustomFormat = "dd-MMM-yyyy"
        Me.D_T.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_T.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_T.Location = New System.Drawing.Point(497, 34)
        Me.D_T.Name = "D_T"
        Me.D_T.Size = New System.Drawing.Size(120, 23)
        Me.D_T.TabIndex = 5
        '
        'L_RANGE
        '
        Me.L_RANGE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_RANGE.Location = New System.Drawing.Point(10, 34)
        Me.L_RANGE.Name = "L_RANGE"
        Me.L_RANGE.Size = New System.Drawing.Size(122, 23)
        Me.L_RANGE.TabIndex = 1
        Me.L_RANGE.Text = "Dates"
        Me.L_RANGE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_T
        '
        Me.L_T.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_T.Location = New System.Drawing.Point(470, 34)
        Me.L_T.Name = "L_T"
        Me.L_T.Size = New System.Drawing.Size(21, 23)
        Me.L_T.TabIndex = 4
        Me.L_T.Text = "To"
        Me.L_T.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'C_RANGE
        '
        Me.C_RANGE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_RANGE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_RANGE.BackColor = System.Drawing.Color.White
        Me.C_RANGE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_RANGE.ItemHeight = 15
        Me.C_RANGE.Location = New System.Drawing.Point(138, 34)
        Me.C_RANGE.Name = "C_RANGE"
        Me.C_RANGE.Size = New System.Drawing.Size(200, 23)
        Me.C_RANGE.TabIndex = 2
        '
        'C_STATUS
        '
        Me.C_STATUS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_STATUS.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_STATUS.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_STATUS.BackColor = System.Drawing.Color.White
        Me.C_STATUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_STATUS.ItemHeight = 15
        Me.C_STATUS.Items.AddRange(New Object() {"All", "Unshipped", "Partially Shipped", "Fully Shipped"})
        Me.C_STATUS.Location = New System.Drawing.Point(752, 63)
        Me.C_STATUS.Name = "C_STATUS"
        Me.C_STATUS.Size = New System.Drawing.Size(200, 23)
        Me.C_STATUS.TabIndex = 11
        '
        'L_STATUS
        '
        Me.L_STATUS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_STATUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_STATUS.Location = New System.Drawing.Point(666, 63)
        Me.L_STATUS.Name = "L_STATUS"
        Me.L_STATUS.Size = New System.Drawing.Size(80, 23)
        Me.L_STATUS.TabIndex = 10
        Me.L_STATUS.Text = "Status"
        Me.L_STATUS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'T_VEN_NAME
        '
        Me.T_VEN_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_VEN_NAME.Location = New System.Drawing.Point(370, 63)
        Me.T_VEN_NAME.MaxLength = 1000
        Me.T_VEN_NAME.Name = "T_VEN_NAME"
        Me.T_VEN_NAME.ReadOnly = True
        Me.T_VEN_NAME.Size = New System.Drawing.Size(247, 23)
        Me.T_VEN_NAME.TabIndex = 9
        Me.T_VEN_NAME.TabStop = False
        '
        'B_VEN
        '
        Me.B_VEN.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_VEN.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_VEN.FlatAppearance.BorderSize = 0
        Me.B_VEN.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_VEN.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_VEN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_VEN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_VEN.Image = CType(resources.GetObject("B_VEN.Image"), System.Drawing.Image)
        Me.B_VEN.Location = New System.Drawing.Point(344, 63)
        Me.B_VEN.Name = "B_VEN"
        Me.B_VEN.Size = New System.Drawing.Size(20, 23)
        Me.B_VEN.TabIndex = 8
        Me.B_VEN.TabStop = False
        Me.B_VEN.UseVisualStyleBackColor = True
        '
        'L_VEN
        '
        Me.L_VEN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_VEN.Location = New System.Drawing.Point(10, 63)
        Me.L_VEN.Name = "L_VEN"
        Me.L_VEN.Size = New System.Drawing.Size(122, 23)
        Me.L_VEN.TabIndex = 6
        Me.L_VEN.Text = "Customer ID"
        Me.L_VEN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_VEN
        '
        Me.T_VEN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_VEN.Location = New System.Drawing.Point(138, 63)
        Me.T_VEN.MaxLength = 100
        Me.T_VEN.Name = "T_VEN"
        Me.T_VEN.Size = New System.Drawing.Size(200, 23)
        Me.T_VEN.TabIndex = 7
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SM, Me.M_EDIT, Me.M_VIEW_1, Me.M_VIEW_2, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(964, 27)
        Me.MAIN.TabIndex = 0
        '
        'M_NEW
        '
        Me.M_NEW.Name = "M_NEW"
        Me.M_NEW.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.M_NEW.Size = New System.Drawing.Size(130, 23)
        Me.M_NEW.Text = "Make New Shipment"
        '
        'M_SM
        '
        Me.M_SM.AutoSize = False
        Me.M_SM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.M_SM.Name = "M_SM"
        Me.M_SM.Size = New System.Drawing.Size(121, 23)
        '
        'M_EDIT
        '
        Me.M_EDIT.Name = "M_EDIT"
        Me.M_EDIT.Size = New System.Drawing.Size(136, 23)
        Me.M_EDIT.Text = "Edit Seleted Shipment"
        '
        'M_VIEW_1
        '
        Me.M_VIEW_1.Name = "M_VIEW_1"
        Me.M_VIEW_1.Size = New System.Drawing.Size(112, 23)
        Me.M_VIEW_1.Text = "Shipment History"
        '
        'M_VIEW_2
        '
        Me.M_VIEW_2.Name = "M_VIEW_2"
        Me.M_VIEW_2.Size = New System.Drawing.Size(105, 23)
        Me.M_VIEW_2.Text = "View Document"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 23)
        Me.M_CLOSE.Text = "Close"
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
        Me.DGV.Location = New System.Drawing.Point(12, 92)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV.RowHeadersWidth = 16
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 23
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV.ShowButtonImage = Nothing
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(940, 507)
        Me.DGV.TabIndex = 15
        '
        'AR_SM_LIS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 611)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.T_VEN_NAME)
        Me.Controls.Add(Me.B_VEN)
        Me.Controls.Add(Me.L_VEN)
        Me.Controls.Add(Me.T_VEN)
        Me.Controls.Add(Me.L_STATUS)
        Me.Controls.Add(Me.C_STATUS)
        Me.Controls.Add(Me.C_RANGE)
        Me.Controls.Add(Me.L_T)
        Me.Controls.Add(Me.L_RANGE)
        Me.Controls.Add(Me.D_T)
        Me.Controls.Add(Me.D_F)
        Me.Controls.Add(Me.DGV)
        Me.DoubleBuffered = True
        Me.Name = "AR_SM_LIS"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Shipment Listing"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents D_F As System.Windows.Forms.DateTimePicker
    Friend WithEvents D_T As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_RANGE As System.Windows.Forms.Label
    Friend WithEvents L_T As System.Windows.Forms.Label
    Friend WithEvents C_RANGE As System.Windows.Forms.ComboBox
    Friend WithEvents C_STATUS As System.Windows.Forms.ComboBox
    Friend WithEvents L_STATUS As System.Windows.Forms.Label
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_VIEW_2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents T_VEN_NAME As System.Windows.Forms.TextBox
    Public WithEvents B_VEN As System.Windows.Forms.Button
    Public WithEvents L_VEN As System.Windows.Forms.Label
    Public WithEvents T_VEN As System.Windows.Forms.TextBox
    Friend WithEvents M_VIEW_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_SM As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents M_EDIT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
End Class
