<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_CHANGE_DIS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_CHANGE_DIS))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.L_TITLE = New System.Windows.Forms.Label()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.L_NAME = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.T_NAME = New System.Windows.Forms.TextBox()
        Me.T_PRICE = New System.Windows.Forms.TextBox()
        Me.L_PRICE = New System.Windows.Forms.Label()
        Me.B_CANCEL = New System.Windows.Forms.PictureBox()
        Me.B_OK = New System.Windows.Forms.PictureBox()
        Me.TouchKeyboard1 = New DevComponents.DotNetBar.Keyboard.TouchKeyboard()
        Me.T_QTY = New System.Windows.Forms.TextBox()
        Me.L_QTY = New System.Windows.Forms.Label()
        Me.T_SUB = New System.Windows.Forms.TextBox()
        Me.L_SUB = New System.Windows.Forms.Label()
        Me.T_DISPER = New System.Windows.Forms.TextBox()
        Me.L_DISPER = New System.Windows.Forms.Label()
        Me.T_DISDOL = New System.Windows.Forms.TextBox()
        Me.L_DISDOL = New System.Windows.Forms.Label()
        Me.MyTableLayoutPanel1 = New CustomClass.MyTableLayoutPanel()
        Me.L_40 = New CustomClass.MyMenu()
        Me.L_50 = New CustomClass.MyMenu()
        Me.L_100 = New CustomClass.MyMenu()
        Me.L_0 = New CustomClass.MyMenu()
        Me.L_10 = New CustomClass.MyMenu()
        Me.L_15 = New CustomClass.MyMenu()
        Me.L_20 = New CustomClass.MyMenu()
        Me.L_25 = New CustomClass.MyMenu()
        Me.L_30 = New CustomClass.MyMenu()
        Me.T_NET = New System.Windows.Forms.TextBox()
        Me.L_NET = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_CANCEL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_OK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MyTableLayoutPanel1.SuspendLayout()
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
        Me.Panel1.Size = New System.Drawing.Size(405, 40)
        Me.Panel1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(343, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(62, 37)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 1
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
        Me.L_TITLE.Size = New System.Drawing.Size(227, 40)
        Me.L_TITLE.TabIndex = 0
        Me.L_TITLE.Text = "Change Item Discount"
        Me.L_TITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_ID
        '
        Me.L_ID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID.Location = New System.Drawing.Point(12, 58)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(136, 29)
        Me.L_ID.TabIndex = 2
        Me.L_ID.Text = "Item ID"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_NAME
        '
        Me.L_NAME.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NAME.Location = New System.Drawing.Point(12, 93)
        Me.L_NAME.Name = "L_NAME"
        Me.L_NAME.Size = New System.Drawing.Size(136, 29)
        Me.L_NAME.TabIndex = 3
        Me.L_NAME.Text = "Item Name"
        Me.L_NAME.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(154, 58)
        Me.T_ID.Name = "T_ID"
        Me.T_ID.ReadOnly = True
        Me.T_ID.Size = New System.Drawing.Size(239, 29)
        Me.T_ID.TabIndex = 4
        '
        'T_NAME
        '
        Me.T_NAME.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME.Location = New System.Drawing.Point(154, 93)
        Me.T_NAME.Name = "T_NAME"
        Me.T_NAME.ReadOnly = True
        Me.T_NAME.Size = New System.Drawing.Size(239, 29)
        Me.T_NAME.TabIndex = 5
        '
        'T_PRICE
        '
        Me.T_PRICE.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PRICE.Location = New System.Drawing.Point(154, 163)
        Me.T_PRICE.Name = "T_PRICE"
        Me.T_PRICE.ReadOnly = True
        Me.T_PRICE.Size = New System.Drawing.Size(239, 29)
        Me.T_PRICE.TabIndex = 0
        '
        'L_PRICE
        '
        Me.L_PRICE.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PRICE.Location = New System.Drawing.Point(12, 163)
        Me.L_PRICE.Name = "L_PRICE"
        Me.L_PRICE.Size = New System.Drawing.Size(136, 29)
        Me.L_PRICE.TabIndex = 6
        Me.L_PRICE.Text = "Price"
        Me.L_PRICE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CANCEL.Image = CType(resources.GetObject("B_CANCEL.Image"), System.Drawing.Image)
        Me.B_CANCEL.Location = New System.Drawing.Point(343, 538)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(50, 50)
        Me.B_CANCEL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_CANCEL.TabIndex = 11
        Me.B_CANCEL.TabStop = False
        '
        'B_OK
        '
        Me.B_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_OK.Image = CType(resources.GetObject("B_OK.Image"), System.Drawing.Image)
        Me.B_OK.Location = New System.Drawing.Point(287, 538)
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
        'T_QTY
        '
        Me.T_QTY.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_QTY.Location = New System.Drawing.Point(154, 128)
        Me.T_QTY.Name = "T_QTY"
        Me.T_QTY.ReadOnly = True
        Me.T_QTY.Size = New System.Drawing.Size(239, 29)
        Me.T_QTY.TabIndex = 13
        '
        'L_QTY
        '
        Me.L_QTY.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_QTY.Location = New System.Drawing.Point(12, 128)
        Me.L_QTY.Name = "L_QTY"
        Me.L_QTY.Size = New System.Drawing.Size(136, 29)
        Me.L_QTY.TabIndex = 12
        Me.L_QTY.Text = "Quantity"
        Me.L_QTY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_SUB
        '
        Me.T_SUB.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SUB.Location = New System.Drawing.Point(154, 198)
        Me.T_SUB.Name = "T_SUB"
        Me.T_SUB.ReadOnly = True
        Me.T_SUB.Size = New System.Drawing.Size(239, 29)
        Me.T_SUB.TabIndex = 15
        '
        'L_SUB
        '
        Me.L_SUB.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SUB.Location = New System.Drawing.Point(12, 198)
        Me.L_SUB.Name = "L_SUB"
        Me.L_SUB.Size = New System.Drawing.Size(136, 29)
        Me.L_SUB.TabIndex = 14
        Me.L_SUB.Text = "Sub Total"
        Me.L_SUB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DISPER
        '
        Me.T_DISPER.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DISPER.Location = New System.Drawing.Point(154, 233)
        Me.T_DISPER.Name = "T_DISPER"
        Me.T_DISPER.Size = New System.Drawing.Size(239, 29)
        Me.T_DISPER.TabIndex = 0
        '
        'L_DISPER
        '
        Me.L_DISPER.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DISPER.Location = New System.Drawing.Point(12, 233)
        Me.L_DISPER.Name = "L_DISPER"
        Me.L_DISPER.Size = New System.Drawing.Size(136, 29)
        Me.L_DISPER.TabIndex = 17
        Me.L_DISPER.Text = "Discount Percent"
        Me.L_DISPER.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DISDOL
        '
        Me.T_DISDOL.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DISDOL.Location = New System.Drawing.Point(154, 268)
        Me.T_DISDOL.Name = "T_DISDOL"
        Me.T_DISDOL.Size = New System.Drawing.Size(239, 29)
        Me.T_DISDOL.TabIndex = 1
        '
        'L_DISDOL
        '
        Me.L_DISDOL.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DISDOL.Location = New System.Drawing.Point(12, 268)
        Me.L_DISDOL.Name = "L_DISDOL"
        Me.L_DISDOL.Size = New System.Drawing.Size(136, 29)
        Me.L_DISDOL.TabIndex = 19
        Me.L_DISDOL.Text = "Discount Amount"
        Me.L_DISDOL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MyTableLayoutPanel1
        '
        Me.MyTableLayoutPanel1.ColumnCount = 3
        Me.MyTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.MyTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.MyTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.MyTableLayoutPanel1.Controls.Add(Me.L_40, 0, 2)
        Me.MyTableLayoutPanel1.Controls.Add(Me.L_50, 0, 2)
        Me.MyTableLayoutPanel1.Controls.Add(Me.L_100, 0, 2)
        Me.MyTableLayoutPanel1.Controls.Add(Me.L_0, 0, 0)
        Me.MyTableLayoutPanel1.Controls.Add(Me.L_10, 1, 0)
        Me.MyTableLayoutPanel1.Controls.Add(Me.L_15, 2, 0)
        Me.MyTableLayoutPanel1.Controls.Add(Me.L_20, 0, 1)
        Me.MyTableLayoutPanel1.Controls.Add(Me.L_25, 1, 1)
        Me.MyTableLayoutPanel1.Controls.Add(Me.L_30, 2, 1)
        Me.MyTableLayoutPanel1.Location = New System.Drawing.Point(16, 338)
        Me.MyTableLayoutPanel1.Name = "MyTableLayoutPanel1"
        Me.MyTableLayoutPanel1.RowCount = 3
        Me.MyTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.MyTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.MyTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.MyTableLayoutPanel1.Size = New System.Drawing.Size(377, 194)
        Me.MyTableLayoutPanel1.TabIndex = 20
        '
        'L_40
        '
        Me.L_40.BACK_COLOR1 = System.Drawing.Color.White
        Me.L_40.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_40.BackColor = System.Drawing.Color.White
        Me.L_40.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_40.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_40.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_40.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_40.Location = New System.Drawing.Point(10, 138)
        Me.L_40.Margin = New System.Windows.Forms.Padding(10)
        Me.L_40.Name = "L_40"
        Me.L_40.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.L_40.Size = New System.Drawing.Size(105, 46)
        Me.L_40.TabIndex = 16
        Me.L_40.Tag = "40"
        Me.L_40.Text = "40%"
        Me.L_40.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_40.TEXT_COLOR2 = System.Drawing.Color.White
        Me.L_40.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'L_50
        '
        Me.L_50.BACK_COLOR1 = System.Drawing.Color.White
        Me.L_50.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_50.BackColor = System.Drawing.Color.White
        Me.L_50.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_50.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_50.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_50.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_50.Location = New System.Drawing.Point(135, 138)
        Me.L_50.Margin = New System.Windows.Forms.Padding(10)
        Me.L_50.Name = "L_50"
        Me.L_50.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.L_50.Size = New System.Drawing.Size(105, 46)
        Me.L_50.TabIndex = 15
        Me.L_50.Tag = "50"
        Me.L_50.Text = "50%"
        Me.L_50.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_50.TEXT_COLOR2 = System.Drawing.Color.White
        Me.L_50.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'L_100
        '
        Me.L_100.BACK_COLOR1 = System.Drawing.Color.White
        Me.L_100.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_100.BackColor = System.Drawing.Color.White
        Me.L_100.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_100.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_100.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_100.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_100.Location = New System.Drawing.Point(260, 138)
        Me.L_100.Margin = New System.Windows.Forms.Padding(10)
        Me.L_100.Name = "L_100"
        Me.L_100.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.L_100.Size = New System.Drawing.Size(107, 46)
        Me.L_100.TabIndex = 14
        Me.L_100.Tag = "100"
        Me.L_100.Text = "100%"
        Me.L_100.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_100.TEXT_COLOR2 = System.Drawing.Color.White
        Me.L_100.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'L_0
        '
        Me.L_0.BACK_COLOR1 = System.Drawing.Color.White
        Me.L_0.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_0.BackColor = System.Drawing.Color.White
        Me.L_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_0.Location = New System.Drawing.Point(10, 10)
        Me.L_0.Margin = New System.Windows.Forms.Padding(10)
        Me.L_0.Name = "L_0"
        Me.L_0.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.L_0.Size = New System.Drawing.Size(105, 44)
        Me.L_0.TabIndex = 8
        Me.L_0.Tag = "0"
        Me.L_0.Text = "0%"
        Me.L_0.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_0.TEXT_COLOR2 = System.Drawing.Color.White
        Me.L_0.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'L_10
        '
        Me.L_10.BACK_COLOR1 = System.Drawing.Color.White
        Me.L_10.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_10.BackColor = System.Drawing.Color.White
        Me.L_10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_10.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_10.Location = New System.Drawing.Point(135, 10)
        Me.L_10.Margin = New System.Windows.Forms.Padding(10)
        Me.L_10.Name = "L_10"
        Me.L_10.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.L_10.Size = New System.Drawing.Size(105, 44)
        Me.L_10.TabIndex = 10
        Me.L_10.Tag = "10"
        Me.L_10.Text = "10%"
        Me.L_10.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_10.TEXT_COLOR2 = System.Drawing.Color.White
        Me.L_10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'L_15
        '
        Me.L_15.BACK_COLOR1 = System.Drawing.Color.White
        Me.L_15.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_15.BackColor = System.Drawing.Color.White
        Me.L_15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_15.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_15.Location = New System.Drawing.Point(260, 10)
        Me.L_15.Margin = New System.Windows.Forms.Padding(10)
        Me.L_15.Name = "L_15"
        Me.L_15.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.L_15.Size = New System.Drawing.Size(107, 44)
        Me.L_15.TabIndex = 9
        Me.L_15.Tag = "15"
        Me.L_15.Text = "15%"
        Me.L_15.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_15.TEXT_COLOR2 = System.Drawing.Color.White
        Me.L_15.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'L_20
        '
        Me.L_20.BACK_COLOR1 = System.Drawing.Color.White
        Me.L_20.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_20.BackColor = System.Drawing.Color.White
        Me.L_20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_20.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_20.Location = New System.Drawing.Point(10, 74)
        Me.L_20.Margin = New System.Windows.Forms.Padding(10)
        Me.L_20.Name = "L_20"
        Me.L_20.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.L_20.Size = New System.Drawing.Size(105, 44)
        Me.L_20.TabIndex = 13
        Me.L_20.Tag = "20"
        Me.L_20.Text = "20%"
        Me.L_20.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_20.TEXT_COLOR2 = System.Drawing.Color.White
        Me.L_20.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'L_25
        '
        Me.L_25.BACK_COLOR1 = System.Drawing.Color.White
        Me.L_25.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_25.BackColor = System.Drawing.Color.White
        Me.L_25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_25.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_25.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_25.Location = New System.Drawing.Point(135, 74)
        Me.L_25.Margin = New System.Windows.Forms.Padding(10)
        Me.L_25.Name = "L_25"
        Me.L_25.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.L_25.Size = New System.Drawing.Size(105, 44)
        Me.L_25.TabIndex = 11
        Me.L_25.Tag = "25"
        Me.L_25.Text = "25%"
        Me.L_25.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_25.TEXT_COLOR2 = System.Drawing.Color.White
        Me.L_25.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'L_30
        '
        Me.L_30.BACK_COLOR1 = System.Drawing.Color.White
        Me.L_30.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_30.BackColor = System.Drawing.Color.White
        Me.L_30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_30.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_30.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_30.Location = New System.Drawing.Point(260, 74)
        Me.L_30.Margin = New System.Windows.Forms.Padding(10)
        Me.L_30.Name = "L_30"
        Me.L_30.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.L_30.Size = New System.Drawing.Size(107, 44)
        Me.L_30.TabIndex = 12
        Me.L_30.Tag = "30"
        Me.L_30.Text = "30%"
        Me.L_30.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_30.TEXT_COLOR2 = System.Drawing.Color.White
        Me.L_30.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'T_NET
        '
        Me.T_NET.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NET.Location = New System.Drawing.Point(154, 303)
        Me.T_NET.Name = "T_NET"
        Me.T_NET.ReadOnly = True
        Me.T_NET.Size = New System.Drawing.Size(239, 29)
        Me.T_NET.TabIndex = 22
        '
        'L_NET
        '
        Me.L_NET.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NET.Location = New System.Drawing.Point(12, 303)
        Me.L_NET.Name = "L_NET"
        Me.L_NET.Size = New System.Drawing.Size(136, 29)
        Me.L_NET.TabIndex = 21
        Me.L_NET.Text = "Net Amount"
        Me.L_NET.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'POS_CHANGE_DIS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(405, 600)
        Me.Controls.Add(Me.T_NET)
        Me.Controls.Add(Me.L_NET)
        Me.Controls.Add(Me.MyTableLayoutPanel1)
        Me.Controls.Add(Me.T_DISDOL)
        Me.Controls.Add(Me.L_DISDOL)
        Me.Controls.Add(Me.T_DISPER)
        Me.Controls.Add(Me.L_DISPER)
        Me.Controls.Add(Me.T_SUB)
        Me.Controls.Add(Me.L_SUB)
        Me.Controls.Add(Me.T_QTY)
        Me.Controls.Add(Me.L_QTY)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.T_PRICE)
        Me.Controls.Add(Me.L_PRICE)
        Me.Controls.Add(Me.T_NAME)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.L_NAME)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "POS_CHANGE_DIS"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "POS_CHANGE_UOM"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_CANCEL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_OK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MyTableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents L_TITLE As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Friend WithEvents L_NAME As System.Windows.Forms.Label
    Friend WithEvents L_PRICE As System.Windows.Forms.Label
    Friend WithEvents B_CANCEL As System.Windows.Forms.PictureBox
    Friend WithEvents B_OK As System.Windows.Forms.PictureBox
    Friend WithEvents TouchKeyboard1 As DevComponents.DotNetBar.Keyboard.TouchKeyboard
    Public WithEvents T_ID As System.Windows.Forms.TextBox
    Public WithEvents T_NAME As System.Windows.Forms.TextBox
    Public WithEvents T_PRICE As System.Windows.Forms.TextBox
    Public WithEvents T_QTY As System.Windows.Forms.TextBox
    Friend WithEvents L_QTY As System.Windows.Forms.Label
    Public WithEvents T_SUB As System.Windows.Forms.TextBox
    Friend WithEvents L_SUB As System.Windows.Forms.Label
    Public WithEvents T_DISPER As System.Windows.Forms.TextBox
    Friend WithEvents L_DISPER As System.Windows.Forms.Label
    Public WithEvents T_DISDOL As System.Windows.Forms.TextBox
    Friend WithEvents L_DISDOL As System.Windows.Forms.Label
    Friend WithEvents MyTableLayoutPanel1 As CustomClass.MyTableLayoutPanel
    Public WithEvents T_NET As System.Windows.Forms.TextBox
    Friend WithEvents L_NET As System.Windows.Forms.Label
    Friend WithEvents L_40 As CustomClass.MyMenu
    Friend WithEvents L_50 As CustomClass.MyMenu
    Friend WithEvents L_100 As CustomClass.MyMenu
    Friend WithEvents L_0 As CustomClass.MyMenu
    Friend WithEvents L_10 As CustomClass.MyMenu
    Friend WithEvents L_15 As CustomClass.MyMenu
    Friend WithEvents L_20 As CustomClass.MyMenu
    Friend WithEvents L_25 As CustomClass.MyMenu
    Friend WithEvents L_30 As CustomClass.MyMenu
End Class
