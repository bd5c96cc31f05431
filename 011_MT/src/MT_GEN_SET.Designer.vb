<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_GEN_SET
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
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MT_GEN_SET))
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle1 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle2 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle3 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle4 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle10 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle14 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle15 = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TC = New System.Windows.Forms.TabControl()
        Me.TP1 = New System.Windows.Forms.TabPage()
        Me.DGV1 = New CustomClass.CustomDataGridView()
        Me.TP2 = New System.Windows.Forms.TabPage()
        Me.DGV2 = New CustomClass.CustomDataGridView()
        Me.TP4 = New System.Windows.Forms.TabPage()
        Me.C_LEVEL = New System.Windows.Forms.ComboBox()
        Me.L_LEVEL = New System.Windows.Forms.Label()
        Me.DGV3 = New CustomClass.CustomDataGridView()
        Me.TP5 = New System.Windows.Forms.TabPage()
        Me.C_ACTUAL_2 = New System.Windows.Forms.ComboBox()
        Me.C_ACTUAL_1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.B_PENALTY = New System.Windows.Forms.Button()
        Me.B_PH = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.K_HOL = New System.Windows.Forms.CheckBox()
        Me.K_SAT = New System.Windows.Forms.CheckBox()
        Me.K_SUN = New System.Windows.Forms.CheckBox()
        Me.TP3 = New System.Windows.Forms.TabPage()
        Me.K_LOT = New System.Windows.Forms.CheckBox()
        Me.L_CUR = New System.Windows.Forms.Label()
        Me.B_CUR = New System.Windows.Forms.Button()
        Me.T_CUR = New System.Windows.Forms.TextBox()
        Me.K_CUR = New System.Windows.Forms.CheckBox()
        Me.K_CLA = New System.Windows.Forms.CheckBox()
        Me.K_ISS = New System.Windows.Forms.CheckBox()
        Me.K_REC = New System.Windows.Forms.CheckBox()
        Me.K_NEG = New System.Windows.Forms.CheckBox()
        Me.K_TAX = New System.Windows.Forms.CheckBox()
        Me.K_POST = New System.Windows.Forms.CheckBox()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.T_PATH = New System.Windows.Forms.TextBox()
        Me.B_PATH = New System.Windows.Forms.Button()
        Me.TC.SuspendLayout()
        Me.TP1.SuspendLayout()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP2.SuspendLayout()
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP4.SuspendLayout()
        CType(Me.DGV3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP5.SuspendLayout()
        Me.TP3.SuspendLayout()
        Me.MAIN.SuspendLayout()
        Me.SuspendLayout()
        '
        'TC
        '
        Me.TC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TC.Controls.Add(Me.TP1)
        Me.TC.Controls.Add(Me.TP2)
        Me.TC.Controls.Add(Me.TP4)
        Me.TC.Controls.Add(Me.TP5)
        Me.TC.Controls.Add(Me.TP3)
        Me.TC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TC.ItemSize = New System.Drawing.Size(80, 20)
        Me.TC.Location = New System.Drawing.Point(0, 63)
        Me.TC.Name = "TC"
        Me.TC.SelectedIndex = 0
        Me.TC.Size = New System.Drawing.Size(844, 498)
        Me.TC.TabIndex = 4
        '
        'TP1
        '
        Me.TP1.Controls.Add(Me.DGV1)
        Me.TP1.Location = New System.Drawing.Point(4, 24)
        Me.TP1.Name = "TP1"
        Me.TP1.Padding = New System.Windows.Forms.Padding(3)
        Me.TP1.Size = New System.Drawing.Size(836, 470)
        Me.TP1.TabIndex = 0
        Me.TP1.Text = "Default Acc."
        Me.TP1.UseVisualStyleBackColor = True
        '
        'DGV1
        '
        Me.DGV1.AllowUserToAddRows = False
        Me.DGV1.AllowUserToDeleteRows = False
        Me.DGV1.AllowUserToResizeRows = False
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DGV1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.DGV1.BackgroundColor = System.Drawing.Color.White
        Me.DGV1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DGV1.ColumnHeadersHeight = 24
        Me.DGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV1.GridColor = System.Drawing.SystemColors.Control
        Me.DGV1.IsDisplayRowNumber = True
        Me.DGV1.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV1.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV1.Location = New System.Drawing.Point(3, 3)
        Me.DGV1.Name = "DGV1"
        Me.DGV1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV1.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DGV1.RowHeadersWidth = 18
        Me.DGV1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV1.RowTemplate.Height = 24
        Me.DGV1.ShowButtonImage = CType(resources.GetObject("DGV1.ShowButtonImage"), System.Drawing.Image)
        Me.DGV1.ShowButtonIndex = New Integer(-1) {}
        Me.DGV1.ShowEditingIcon = False
        Me.DGV1.Size = New System.Drawing.Size(830, 464)
        Me.DGV1.TabIndex = 0
        '
        'TP2
        '
        Me.TP2.Controls.Add(Me.DGV2)
        Me.TP2.Location = New System.Drawing.Point(4, 24)
        Me.TP2.Name = "TP2"
        Me.TP2.Padding = New System.Windows.Forms.Padding(3)
        Me.TP2.Size = New System.Drawing.Size(836, 470)
        Me.TP2.TabIndex = 1
        Me.TP2.Text = "Additional Cost"
        Me.TP2.UseVisualStyleBackColor = True
        '
        'DGV2
        '
        Me.DGV2.AllowUserToAddRows = False
        Me.DGV2.AllowUserToDeleteRows = False
        Me.DGV2.AllowUserToResizeRows = False
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DGV2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle16
        Me.DGV2.BackgroundColor = System.Drawing.Color.White
        Me.DGV2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV2.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV2.ColumnHeadersHeight = 24
        Me.DGV2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV2.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGV2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV2.GridColor = System.Drawing.SystemColors.Control
        Me.DGV2.IsDisplayRowNumber = True
        Me.DGV2.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV2.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV2.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV2.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV2.Location = New System.Drawing.Point(3, 3)
        Me.DGV2.Name = "DGV2"
        Me.DGV2.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV2.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV2.RowHeadersWidth = 18
        Me.DGV2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV2.RowTemplate.Height = 24
        Me.DGV2.ShowButtonImage = CType(resources.GetObject("DGV2.ShowButtonImage"), System.Drawing.Image)
        Me.DGV2.ShowButtonIndex = New Integer(-1) {}
        Me.DGV2.ShowEditingIcon = False
        Me.DGV2.Size = New System.Drawing.Size(830, 464)
        Me.DGV2.TabIndex = 50
        '
        'TP4
        '
        Me.TP4.BackColor = System.Drawing.SystemColors.Control
        Me.TP4.Controls.Add(Me.C_LEVEL)
        Me.TP4.Controls.Add(Me.L_LEVEL)
        Me.TP4.Controls.Add(Me.DGV3)
        Me.TP4.Location = New System.Drawing.Point(4, 24)
        Me.TP4.Name = "TP4"
        Me.TP4.Padding = New System.Windows.Forms.Padding(3)
        Me.TP4.Size = New System.Drawing.Size(836, 470)
        Me.TP4.TabIndex = 3
        Me.TP4.Text = "Product Hierarchy"
        '
        'C_LEVEL
        '
        Me.C_LEVEL.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_LEVEL.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_LEVEL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_LEVEL.FormattingEnabled = True
        Me.C_LEVEL.Location = New System.Drawing.Point(134, 12)
        Me.C_LEVEL.Name = "C_LEVEL"
        Me.C_LEVEL.Size = New System.Drawing.Size(200, 23)
        Me.C_LEVEL.TabIndex = 53
        '
        'L_LEVEL
        '
        Me.L_LEVEL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_LEVEL.Location = New System.Drawing.Point(8, 12)
        Me.L_LEVEL.Name = "L_LEVEL"
        Me.L_LEVEL.Size = New System.Drawing.Size(120, 23)
        Me.L_LEVEL.TabIndex = 52
        Me.L_LEVEL.Text = "Number of Level:"
        Me.L_LEVEL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DGV3
        '
        Me.DGV3.AllowUserToAddRows = False
        Me.DGV3.AllowUserToDeleteRows = False
        Me.DGV3.AllowUserToResizeRows = False
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DGV3.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle10
        Me.DGV3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DGV3.BackgroundColor = System.Drawing.Color.White
        Me.DGV3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV3.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV3.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.DGV3.ColumnHeadersHeight = 24
        Me.DGV3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV3.DefaultCellStyle = DataGridViewCellStyle15
        Me.DGV3.GridColor = System.Drawing.SystemColors.Control
        Me.DGV3.IsDisplayRowNumber = True
        Me.DGV3.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV3.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV3.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV3.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV3.Location = New System.Drawing.Point(3, 41)
        Me.DGV3.Name = "DGV3"
        Me.DGV3.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV3.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DGV3.RowHeadersWidth = 18
        Me.DGV3.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV3.RowTemplate.Height = 24
        Me.DGV3.ShowButtonImage = CType(resources.GetObject("DGV3.ShowButtonImage"), System.Drawing.Image)
        Me.DGV3.ShowButtonIndex = New Integer(-1) {}
        Me.DGV3.ShowEditingIcon = False
        Me.DGV3.Size = New System.Drawing.Size(830, 426)
        Me.DGV3.TabIndex = 51
        '
        'TP5
        '
        Me.TP5.BackColor = System.Drawing.SystemColors.Control
        Me.TP5.Controls.Add(Me.C_ACTUAL_2)
        Me.TP5.Controls.Add(Me.C_ACTUAL_1)
        Me.TP5.Controls.Add(Me.Label2)
        Me.TP5.Controls.Add(Me.B_PENALTY)
        Me.TP5.Controls.Add(Me.B_PH)
        Me.TP5.Controls.Add(Me.Label1)
        Me.TP5.Controls.Add(Me.Label9)
        Me.TP5.Controls.Add(Me.Label10)
        Me.TP5.Controls.Add(Me.C_TYPE)
        Me.TP5.Controls.Add(Me.K_HOL)
        Me.TP5.Controls.Add(Me.K_SAT)
        Me.TP5.Controls.Add(Me.K_SUN)
        Me.TP5.Location = New System.Drawing.Point(4, 24)
        Me.TP5.Name = "TP5"
        Me.TP5.Padding = New System.Windows.Forms.Padding(3)
        Me.TP5.Size = New System.Drawing.Size(836, 470)
        Me.TP5.TabIndex = 4
        Me.TP5.Text = "Leasing"
        '
        'C_ACTUAL_2
        '
        Me.C_ACTUAL_2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_ACTUAL_2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_ACTUAL_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_ACTUAL_2.FormattingEnabled = True
        Me.C_ACTUAL_2.Items.AddRange(New Object() {"360", "365", "366"})
        Me.C_ACTUAL_2.Location = New System.Drawing.Point(244, 119)
        Me.C_ACTUAL_2.Name = "C_ACTUAL_2"
        Me.C_ACTUAL_2.Size = New System.Drawing.Size(90, 23)
        Me.C_ACTUAL_2.TabIndex = 11
        '
        'C_ACTUAL_1
        '
        Me.C_ACTUAL_1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_ACTUAL_1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_ACTUAL_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_ACTUAL_1.FormattingEnabled = True
        Me.C_ACTUAL_1.Items.AddRange(New Object() {"Actual", "Fixed"})
        Me.C_ACTUAL_1.Location = New System.Drawing.Point(134, 119)
        Me.C_ACTUAL_1.Name = "C_ACTUAL_1"
        Me.C_ACTUAL_1.Size = New System.Drawing.Size(100, 23)
        Me.C_ACTUAL_1.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 119)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 23)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Interest accrue daily"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_PENALTY
        '
        Me.B_PENALTY.Location = New System.Drawing.Point(340, 88)
        Me.B_PENALTY.Name = "B_PENALTY"
        Me.B_PENALTY.Size = New System.Drawing.Size(100, 25)
        Me.B_PENALTY.TabIndex = 8
        Me.B_PENALTY.Text = "Penalty Setting"
        Me.B_PENALTY.UseVisualStyleBackColor = True
        '
        'B_PH
        '
        Me.B_PH.Location = New System.Drawing.Point(244, 88)
        Me.B_PH.Name = "B_PH"
        Me.B_PH.Size = New System.Drawing.Size(90, 25)
        Me.B_PH.TabIndex = 7
        Me.B_PH.Text = "PH Setting"
        Me.B_PH.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(340, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(217, 23)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "if it falls on"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Red
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(134, 12)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(2, 23)
        Me.Label9.TabIndex = 1
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(8, 12)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(128, 23)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Move installment date"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_TYPE
        '
        Me.C_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.FormattingEnabled = True
        Me.C_TYPE.Items.AddRange(New Object() {"Forward", "Backward", "None"})
        Me.C_TYPE.Location = New System.Drawing.Point(134, 12)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_TYPE.TabIndex = 2
        '
        'K_HOL
        '
        Me.K_HOL.AutoSize = True
        Me.K_HOL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_HOL.Location = New System.Drawing.Point(134, 91)
        Me.K_HOL.Name = "K_HOL"
        Me.K_HOL.Size = New System.Drawing.Size(103, 19)
        Me.K_HOL.TabIndex = 6
        Me.K_HOL.Text = "Public Holiday"
        Me.K_HOL.UseVisualStyleBackColor = True
        '
        'K_SAT
        '
        Me.K_SAT.AutoSize = True
        Me.K_SAT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SAT.Location = New System.Drawing.Point(134, 41)
        Me.K_SAT.Name = "K_SAT"
        Me.K_SAT.Size = New System.Drawing.Size(72, 19)
        Me.K_SAT.TabIndex = 4
        Me.K_SAT.Text = "Saturday"
        Me.K_SAT.UseVisualStyleBackColor = True
        '
        'K_SUN
        '
        Me.K_SUN.AutoSize = True
        Me.K_SUN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SUN.Location = New System.Drawing.Point(134, 66)
        Me.K_SUN.Name = "K_SUN"
        Me.K_SUN.Size = New System.Drawing.Size(65, 19)
        Me.K_SUN.TabIndex = 5
        Me.K_SUN.Text = "Sunday"
        Me.K_SUN.UseVisualStyleBackColor = True
        '
        'TP3
        '
        Me.TP3.BackColor = System.Drawing.SystemColors.Control
        Me.TP3.Controls.Add(Me.K_LOT)
        Me.TP3.Controls.Add(Me.L_CUR)
        Me.TP3.Controls.Add(Me.B_CUR)
        Me.TP3.Controls.Add(Me.T_CUR)
        Me.TP3.Controls.Add(Me.K_CUR)
        Me.TP3.Controls.Add(Me.K_CLA)
        Me.TP3.Controls.Add(Me.K_ISS)
        Me.TP3.Controls.Add(Me.K_REC)
        Me.TP3.Controls.Add(Me.K_NEG)
        Me.TP3.Controls.Add(Me.K_TAX)
        Me.TP3.Controls.Add(Me.K_POST)
        Me.TP3.Location = New System.Drawing.Point(4, 24)
        Me.TP3.Name = "TP3"
        Me.TP3.Padding = New System.Windows.Forms.Padding(3)
        Me.TP3.Size = New System.Drawing.Size(836, 470)
        Me.TP3.TabIndex = 2
        Me.TP3.Text = "Advanced"
        '
        'K_LOT
        '
        Me.K_LOT.AutoSize = True
        Me.K_LOT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_LOT.Location = New System.Drawing.Point(134, 162)
        Me.K_LOT.Name = "K_LOT"
        Me.K_LOT.Size = New System.Drawing.Size(128, 19)
        Me.K_LOT.TabIndex = 6
        Me.K_LOT.Text = "Enable Lot Number"
        Me.K_LOT.UseVisualStyleBackColor = True
        '
        'L_CUR
        '
        Me.L_CUR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUR.Location = New System.Drawing.Point(131, 209)
        Me.L_CUR.Name = "L_CUR"
        Me.L_CUR.Size = New System.Drawing.Size(676, 23)
        Me.L_CUR.TabIndex = 8
        Me.L_CUR.Text = "Choose the home currency you use in transactions"
        Me.L_CUR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_CUR
        '
        Me.B_CUR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CUR.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_CUR.FlatAppearance.BorderSize = 0
        Me.B_CUR.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_CUR.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_CUR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_CUR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CUR.Image = CType(resources.GetObject("B_CUR.Image"), System.Drawing.Image)
        Me.B_CUR.Location = New System.Drawing.Point(340, 235)
        Me.B_CUR.Name = "B_CUR"
        Me.B_CUR.Size = New System.Drawing.Size(20, 23)
        Me.B_CUR.TabIndex = 10
        Me.B_CUR.TabStop = False
        Me.B_CUR.UseVisualStyleBackColor = True
        '
        'T_CUR
        '
        Me.T_CUR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUR.Location = New System.Drawing.Point(134, 235)
        Me.T_CUR.MaxLength = 100
        Me.T_CUR.Name = "T_CUR"
        Me.T_CUR.ReadOnly = True
        Me.T_CUR.Size = New System.Drawing.Size(200, 23)
        Me.T_CUR.TabIndex = 9
        '
        'K_CUR
        '
        Me.K_CUR.AutoSize = True
        Me.K_CUR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_CUR.Location = New System.Drawing.Point(134, 187)
        Me.K_CUR.Name = "K_CUR"
        Me.K_CUR.Size = New System.Drawing.Size(121, 19)
        Me.K_CUR.TabIndex = 7
        Me.K_CUR.Text = "Multiple Currency"
        Me.K_CUR.UseVisualStyleBackColor = True
        '
        'K_CLA
        '
        Me.K_CLA.AutoSize = True
        Me.K_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_CLA.Location = New System.Drawing.Point(134, 137)
        Me.K_CLA.Name = "K_CLA"
        Me.K_CLA.Size = New System.Drawing.Size(189, 19)
        Me.K_CLA.TabIndex = 5
        Me.K_CLA.Text = "Transaction Class is mandatory" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.K_CLA.UseVisualStyleBackColor = True
        '
        'K_ISS
        '
        Me.K_ISS.AutoSize = True
        Me.K_ISS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_ISS.Location = New System.Drawing.Point(134, 112)
        Me.K_ISS.Name = "K_ISS"
        Me.K_ISS.Size = New System.Drawing.Size(267, 19)
        Me.K_ISS.TabIndex = 4
        Me.K_ISS.Text = "Can issue stock over quantity quoted/ordered" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.K_ISS.UseVisualStyleBackColor = True
        '
        'K_REC
        '
        Me.K_REC.AutoSize = True
        Me.K_REC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_REC.Location = New System.Drawing.Point(134, 87)
        Me.K_REC.Name = "K_REC"
        Me.K_REC.Size = New System.Drawing.Size(235, 19)
        Me.K_REC.TabIndex = 3
        Me.K_REC.Text = "Can receive stock over quantity ordered" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.K_REC.UseVisualStyleBackColor = True
        '
        'K_NEG
        '
        Me.K_NEG.AutoSize = True
        Me.K_NEG.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_NEG.Location = New System.Drawing.Point(134, 62)
        Me.K_NEG.Name = "K_NEG"
        Me.K_NEG.Size = New System.Drawing.Size(360, 19)
        Me.K_NEG.TabIndex = 2
        Me.K_NEG.Text = "Can issue stock even insufficient quantity (posting not allowed)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.K_NEG.UseVisualStyleBackColor = True
        '
        'K_TAX
        '
        Me.K_TAX.AutoSize = True
        Me.K_TAX.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_TAX.Location = New System.Drawing.Point(134, 12)
        Me.K_TAX.Name = "K_TAX"
        Me.K_TAX.Size = New System.Drawing.Size(202, 19)
        Me.K_TAX.TabIndex = 0
        Me.K_TAX.Text = "Calculate tax before sale discount"
        Me.K_TAX.UseVisualStyleBackColor = True
        '
        'K_POST
        '
        Me.K_POST.AutoSize = True
        Me.K_POST.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_POST.Location = New System.Drawing.Point(134, 37)
        Me.K_POST.Name = "K_POST"
        Me.K_POST.Size = New System.Drawing.Size(273, 19)
        Me.K_POST.TabIndex = 1
        Me.K_POST.Text = "Automatic posting of generated journal entries"
        Me.K_POST.UseVisualStyleBackColor = True
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_SAVE, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(844, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'L_ID
        '
        Me.L_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID.Location = New System.Drawing.Point(12, 34)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(120, 23)
        Me.L_ID.TabIndex = 1
        Me.L_ID.Text = "Image Path"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PATH
        '
        Me.T_PATH.BackColor = System.Drawing.Color.White
        Me.T_PATH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PATH.Location = New System.Drawing.Point(138, 34)
        Me.T_PATH.MaxLength = 100
        Me.T_PATH.Name = "T_PATH"
        Me.T_PATH.Size = New System.Drawing.Size(673, 23)
        Me.T_PATH.TabIndex = 2
        '
        'B_PATH
        '
        Me.B_PATH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_PATH.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_PATH.FlatAppearance.BorderSize = 0
        Me.B_PATH.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_PATH.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_PATH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_PATH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_PATH.Image = CType(resources.GetObject("B_PATH.Image"), System.Drawing.Image)
        Me.B_PATH.Location = New System.Drawing.Point(817, 34)
        Me.B_PATH.Name = "B_PATH"
        Me.B_PATH.Size = New System.Drawing.Size(20, 23)
        Me.B_PATH.TabIndex = 3
        Me.B_PATH.TabStop = False
        Me.B_PATH.UseVisualStyleBackColor = True
        '
        'MT_GEN_SET
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 561)
        Me.Controls.Add(Me.B_PATH)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.T_PATH)
        Me.Controls.Add(Me.TC)
        Me.Controls.Add(Me.MAIN)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "MT_GEN_SET"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MT_GEN_SET"
        Me.Text = "General Setting"
        Me.TC.ResumeLayout(False)
        Me.TP1.ResumeLayout(False)
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP2.ResumeLayout(False)
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP4.ResumeLayout(False)
        CType(Me.DGV3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP5.ResumeLayout(False)
        Me.TP5.PerformLayout()
        Me.TP3.ResumeLayout(False)
        Me.TP3.PerformLayout()
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DGV1 As CustomClass.CustomDataGridView
    Friend WithEvents TC As System.Windows.Forms.TabControl
    Friend WithEvents TP1 As System.Windows.Forms.TabPage
    Friend WithEvents TP2 As System.Windows.Forms.TabPage
    Friend WithEvents DGV2 As CustomClass.CustomDataGridView
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Friend WithEvents T_PATH As System.Windows.Forms.TextBox
    Friend WithEvents B_PATH As System.Windows.Forms.Button
    Friend WithEvents K_TAX As System.Windows.Forms.CheckBox
    Friend WithEvents K_POST As System.Windows.Forms.CheckBox
    Friend WithEvents K_NEG As System.Windows.Forms.CheckBox
    Friend WithEvents TP3 As System.Windows.Forms.TabPage
    Friend WithEvents K_ISS As System.Windows.Forms.CheckBox
    Friend WithEvents K_REC As System.Windows.Forms.CheckBox
    Friend WithEvents K_CLA As System.Windows.Forms.CheckBox
    Friend WithEvents K_CUR As System.Windows.Forms.CheckBox
    Friend WithEvents B_CUR As System.Windows.Forms.Button
    Friend WithEvents T_CUR As System.Windows.Forms.TextBox
    Friend WithEvents L_CUR As System.Windows.Forms.Label
    Friend WithEvents TP4 As System.Windows.Forms.TabPage
    Friend WithEvents DGV3 As CustomClass.CustomDataGridView
    Friend WithEvents C_LEVEL As System.Windows.Forms.ComboBox
    Friend WithEvents L_LEVEL As System.Windows.Forms.Label
    Friend WithEvents TP5 As System.Windows.Forms.TabPage
    Friend WithEvents K_HOL As System.Windows.Forms.CheckBox
    Friend WithEvents K_SAT As System.Windows.Forms.CheckBox
    Friend WithEvents K_SUN As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents C_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents B_PH As System.Windows.Forms.Button
    Friend WithEvents B_PENALTY As System.Windows.Forms.Button
    Friend WithEvents K_LOT As System.Windows.Forms.CheckBox
    Friend WithEvents C_ACTUAL_2 As System.Windows.Forms.ComboBox
    Friend WithEvents C_ACTUAL_1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As Label
End Class
