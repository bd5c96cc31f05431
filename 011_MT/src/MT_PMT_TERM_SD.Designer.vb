<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_PMT_TERM_SD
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MT_PMT_TERM_SD))
        Me.Label7 = New System.Windows.Forms.Label()
        Me.L_PERIOD = New System.Windows.Forms.Label()
        Me.C_PERIOD = New System.Windows.Forms.ComboBox()
        Me.L_INTEREST = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.L_METH = New System.Windows.Forms.Label()
        Me.C_METH = New System.Windows.Forms.ComboBox()
        Me.L_PMT_TYPE = New System.Windows.Forms.Label()
        Me.C_PMT_TYPE_1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.C_PMT_START = New System.Windows.Forms.ComboBox()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.L_TYPE = New System.Windows.Forms.Label()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.C_PMT_TYPE_2 = New System.Windows.Forms.ComboBox()
        Me.T_TERM = New System.Windows.Forms.TextBox()
        Me.T_PMT_START = New System.Windows.Forms.TextBox()
        Me.T_INTEREST = New System.Windows.Forms.TextBox()
        Me.T_PMT_TYPE = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.L_CAL_TYPE = New System.Windows.Forms.Label()
        Me.C_CAL_TYPE = New System.Windows.Forms.ComboBox()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Red
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(162, 123)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(2, 23)
        Me.Label7.TabIndex = 10
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_PERIOD
        '
        Me.L_PERIOD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PERIOD.Location = New System.Drawing.Point(12, 123)
        Me.L_PERIOD.Name = "L_PERIOD"
        Me.L_PERIOD.Size = New System.Drawing.Size(145, 23)
        Me.L_PERIOD.TabIndex = 9
        Me.L_PERIOD.Text = "Installment Period"
        Me.L_PERIOD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_PERIOD
        '
        Me.C_PERIOD.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PERIOD.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PERIOD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PERIOD.FormattingEnabled = True
        Me.C_PERIOD.Location = New System.Drawing.Point(163, 123)
        Me.C_PERIOD.Name = "C_PERIOD"
        Me.C_PERIOD.Size = New System.Drawing.Size(200, 23)
        Me.C_PERIOD.TabIndex = 11
        '
        'L_INTEREST
        '
        Me.L_INTEREST.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_INTEREST.Location = New System.Drawing.Point(12, 239)
        Me.L_INTEREST.Name = "L_INTEREST"
        Me.L_INTEREST.Size = New System.Drawing.Size(145, 23)
        Me.L_INTEREST.TabIndex = 24
        Me.L_INTEREST.Text = "Interest Rate (p.a)"
        Me.L_INTEREST.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(145, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Description"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DESC
        '
        Me.T_DESC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC.Location = New System.Drawing.Point(163, 36)
        Me.T_DESC.MaxLength = 100
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.Size = New System.Drawing.Size(669, 23)
        Me.T_DESC.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(162, 152)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(2, 23)
        Me.Label4.TabIndex = 13
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(145, 23)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "No. of Period (Term)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Red
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(162, 268)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(2, 23)
        Me.Label6.TabIndex = 27
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_METH
        '
        Me.L_METH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_METH.Location = New System.Drawing.Point(12, 268)
        Me.L_METH.Name = "L_METH"
        Me.L_METH.Size = New System.Drawing.Size(145, 23)
        Me.L_METH.TabIndex = 26
        Me.L_METH.Text = "Interest Accrual Method"
        Me.L_METH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_METH
        '
        Me.C_METH.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_METH.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_METH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_METH.FormattingEnabled = True
        Me.C_METH.Items.AddRange(New Object() {"Accrue Daily", "Accrue by Payment Period"})
        Me.C_METH.Location = New System.Drawing.Point(163, 268)
        Me.C_METH.Name = "C_METH"
        Me.C_METH.Size = New System.Drawing.Size(200, 23)
        Me.C_METH.TabIndex = 28
        '
        'L_PMT_TYPE
        '
        Me.L_PMT_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PMT_TYPE.Location = New System.Drawing.Point(12, 181)
        Me.L_PMT_TYPE.Name = "L_PMT_TYPE"
        Me.L_PMT_TYPE.Size = New System.Drawing.Size(145, 23)
        Me.L_PMT_TYPE.TabIndex = 15
        Me.L_PMT_TYPE.Text = "Payment Type"
        Me.L_PMT_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_PMT_TYPE_1
        '
        Me.C_PMT_TYPE_1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PMT_TYPE_1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PMT_TYPE_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PMT_TYPE_1.FormattingEnabled = True
        Me.C_PMT_TYPE_1.Items.AddRange(New Object() {"Absolute", "Up to", "Remaining Balance"})
        Me.C_PMT_TYPE_1.Location = New System.Drawing.Point(163, 181)
        Me.C_PMT_TYPE_1.Name = "C_PMT_TYPE_1"
        Me.C_PMT_TYPE_1.Size = New System.Drawing.Size(200, 23)
        Me.C_PMT_TYPE_1.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Red
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(162, 210)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(2, 23)
        Me.Label1.TabIndex = 21
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 210)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(145, 23)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Next Payment Date"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_PMT_START
        '
        Me.C_PMT_START.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PMT_START.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PMT_START.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PMT_START.FormattingEnabled = True
        Me.C_PMT_START.Location = New System.Drawing.Point(369, 210)
        Me.C_PMT_START.Name = "C_PMT_START"
        Me.C_PMT_START.Size = New System.Drawing.Size(100, 23)
        Me.C_PMT_START.TabIndex = 23
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_CLOSE})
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
        'M_DELETE
        '
        Me.M_DELETE.Name = "M_DELETE"
        Me.M_DELETE.Size = New System.Drawing.Size(53, 20)
        Me.M_DELETE.Text = "Delete"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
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
        Me.DGV.Location = New System.Drawing.Point(12, 297)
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
        Me.DGV.Size = New System.Drawing.Size(820, 252)
        Me.DGV.TabIndex = 29
        '
        'L_TYPE
        '
        Me.L_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TYPE.Location = New System.Drawing.Point(12, 65)
        Me.L_TYPE.Name = "L_TYPE"
        Me.L_TYPE.Size = New System.Drawing.Size(145, 23)
        Me.L_TYPE.TabIndex = 3
        Me.L_TYPE.Text = "Type"
        Me.L_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_TYPE
        '
        Me.C_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.FormattingEnabled = True
        Me.C_TYPE.Items.AddRange(New Object() {"One-time", "Recurring"})
        Me.C_TYPE.Location = New System.Drawing.Point(163, 65)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_TYPE.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Red
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(162, 181)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(2, 23)
        Me.Label8.TabIndex = 16
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Red
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(162, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(2, 23)
        Me.Label9.TabIndex = 4
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_PMT_TYPE_2
        '
        Me.C_PMT_TYPE_2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PMT_TYPE_2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PMT_TYPE_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PMT_TYPE_2.FormattingEnabled = True
        Me.C_PMT_TYPE_2.Items.AddRange(New Object() {"Amount", "%"})
        Me.C_PMT_TYPE_2.Location = New System.Drawing.Point(369, 181)
        Me.C_PMT_TYPE_2.Name = "C_PMT_TYPE_2"
        Me.C_PMT_TYPE_2.Size = New System.Drawing.Size(100, 23)
        Me.C_PMT_TYPE_2.TabIndex = 18
        '
        'T_TERM
        '
        Me.T_TERM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TERM.Location = New System.Drawing.Point(163, 152)
        Me.T_TERM.MaxLength = 100
        Me.T_TERM.Name = "T_TERM"
        Me.T_TERM.Size = New System.Drawing.Size(200, 23)
        Me.T_TERM.TabIndex = 14
        '
        'T_PMT_START
        '
        Me.T_PMT_START.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PMT_START.Location = New System.Drawing.Point(163, 210)
        Me.T_PMT_START.MaxLength = 100
        Me.T_PMT_START.Name = "T_PMT_START"
        Me.T_PMT_START.Size = New System.Drawing.Size(200, 23)
        Me.T_PMT_START.TabIndex = 22
        '
        'T_INTEREST
        '
        Me.T_INTEREST.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_INTEREST.Location = New System.Drawing.Point(163, 239)
        Me.T_INTEREST.MaxLength = 100
        Me.T_INTEREST.Name = "T_INTEREST"
        Me.T_INTEREST.Size = New System.Drawing.Size(200, 23)
        Me.T_INTEREST.TabIndex = 25
        '
        'T_PMT_TYPE
        '
        Me.T_PMT_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PMT_TYPE.Location = New System.Drawing.Point(475, 181)
        Me.T_PMT_TYPE.MaxLength = 100
        Me.T_PMT_TYPE.Name = "T_PMT_TYPE"
        Me.T_PMT_TYPE.Size = New System.Drawing.Size(100, 23)
        Me.T_PMT_TYPE.TabIndex = 19
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Red
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(162, 94)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(2, 23)
        Me.Label10.TabIndex = 7
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_CAL_TYPE
        '
        Me.L_CAL_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CAL_TYPE.Location = New System.Drawing.Point(12, 94)
        Me.L_CAL_TYPE.Name = "L_CAL_TYPE"
        Me.L_CAL_TYPE.Size = New System.Drawing.Size(145, 23)
        Me.L_CAL_TYPE.TabIndex = 6
        Me.L_CAL_TYPE.Text = "Payment Calculation Type"
        Me.L_CAL_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_CAL_TYPE
        '
        Me.C_CAL_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_CAL_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_CAL_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_CAL_TYPE.FormattingEnabled = True
        Me.C_CAL_TYPE.Items.AddRange(New Object() {"Equal Payment", "Equal Principle"})
        Me.C_CAL_TYPE.Location = New System.Drawing.Point(163, 94)
        Me.C_CAL_TYPE.Name = "C_CAL_TYPE"
        Me.C_CAL_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_CAL_TYPE.TabIndex = 8
        '
        'MT_PMT_TERM_SD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 561)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.L_CAL_TYPE)
        Me.Controls.Add(Me.C_CAL_TYPE)
        Me.Controls.Add(Me.T_PMT_TYPE)
        Me.Controls.Add(Me.T_INTEREST)
        Me.Controls.Add(Me.C_PMT_TYPE_2)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.L_TYPE)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.C_PMT_START)
        Me.Controls.Add(Me.C_PMT_TYPE_1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.L_METH)
        Me.Controls.Add(Me.C_METH)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.T_DESC)
        Me.Controls.Add(Me.L_INTEREST)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.L_PERIOD)
        Me.Controls.Add(Me.C_PERIOD)
        Me.Controls.Add(Me.L_PMT_TYPE)
        Me.Controls.Add(Me.T_TERM)
        Me.Controls.Add(Me.T_PMT_START)
        Me.Name = "MT_PMT_TERM_SD"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "MT_PMT_TERM_SD"
        Me.Text = "Leasing"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents L_PERIOD As System.Windows.Forms.Label
    Friend WithEvents C_PERIOD As System.Windows.Forms.ComboBox
    Friend WithEvents L_INTEREST As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents T_DESC As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents L_METH As System.Windows.Forms.Label
    Friend WithEvents C_METH As System.Windows.Forms.ComboBox
    Friend WithEvents L_PMT_TYPE As System.Windows.Forms.Label
    Friend WithEvents C_PMT_TYPE_1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents C_PMT_START As System.Windows.Forms.ComboBox
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Public WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents L_TYPE As System.Windows.Forms.Label
    Friend WithEvents C_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents C_PMT_TYPE_2 As System.Windows.Forms.ComboBox
    Friend WithEvents T_TERM As System.Windows.Forms.TextBox
    Friend WithEvents T_PMT_START As System.Windows.Forms.TextBox
    Friend WithEvents T_INTEREST As System.Windows.Forms.TextBox
    Friend WithEvents T_PMT_TYPE As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents L_CAL_TYPE As System.Windows.Forms.Label
    Friend WithEvents C_CAL_TYPE As System.Windows.Forms.ComboBox
End Class
