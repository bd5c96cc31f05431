<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_CHANGE_UOM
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POS_CHANGE_UOM))
        Me.TBL = New CustomClass.MyTableLayoutPanel()
        Me.MyUom4 = New CustomClass.MyUom()
        Me.MyUom3 = New CustomClass.MyUom()
        Me.MyUom2 = New CustomClass.MyUom()
        Me.MyUom1 = New CustomClass.MyUom()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.L_TITLE = New System.Windows.Forms.Label()
        Me.MyPage1 = New CustomClass.MyPage()
        Me.TBL.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TBL
        '
        Me.TBL.ColumnCount = 2
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL.Controls.Add(Me.MyUom4, 1, 1)
        Me.TBL.Controls.Add(Me.MyUom3, 0, 1)
        Me.TBL.Controls.Add(Me.MyUom2, 1, 0)
        Me.TBL.Controls.Add(Me.MyUom1, 0, 0)
        Me.TBL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBL.Location = New System.Drawing.Point(0, 40)
        Me.TBL.Name = "TBL"
        Me.TBL.RowCount = 2
        Me.TBL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBL.Size = New System.Drawing.Size(400, 310)
        Me.TBL.TabIndex = 0
        '
        'MyUom4
        '
        Me.MyUom4.BACK_COLOR1 = System.Drawing.Color.White
        Me.MyUom4.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyUom4.BackColor = System.Drawing.Color.White
        Me.MyUom4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyUom4.Font = New System.Drawing.Font("Khmer OS System", 12.0!)
        Me.MyUom4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyUom4.Location = New System.Drawing.Point(210, 165)
        Me.MyUom4.Margin = New System.Windows.Forms.Padding(10)
        Me.MyUom4.Name = "MyUom4"
        Me.MyUom4.Size = New System.Drawing.Size(180, 135)
        Me.MyUom4.TabIndex = 1
        Me.MyUom4.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyUom4.TEXT_COLOR2 = System.Drawing.Color.White
        '
        'MyUom3
        '
        Me.MyUom3.BACK_COLOR1 = System.Drawing.Color.White
        Me.MyUom3.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyUom3.BackColor = System.Drawing.Color.White
        Me.MyUom3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyUom3.Font = New System.Drawing.Font("Khmer OS System", 12.0!)
        Me.MyUom3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyUom3.Location = New System.Drawing.Point(10, 165)
        Me.MyUom3.Margin = New System.Windows.Forms.Padding(10)
        Me.MyUom3.Name = "MyUom3"
        Me.MyUom3.Size = New System.Drawing.Size(180, 135)
        Me.MyUom3.TabIndex = 2
        Me.MyUom3.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyUom3.TEXT_COLOR2 = System.Drawing.Color.White
        '
        'MyUom2
        '
        Me.MyUom2.BACK_COLOR1 = System.Drawing.Color.White
        Me.MyUom2.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyUom2.BackColor = System.Drawing.Color.White
        Me.MyUom2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyUom2.Font = New System.Drawing.Font("Khmer OS System", 12.0!)
        Me.MyUom2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyUom2.Location = New System.Drawing.Point(210, 10)
        Me.MyUom2.Margin = New System.Windows.Forms.Padding(10)
        Me.MyUom2.Name = "MyUom2"
        Me.MyUom2.Size = New System.Drawing.Size(180, 135)
        Me.MyUom2.TabIndex = 1
        Me.MyUom2.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyUom2.TEXT_COLOR2 = System.Drawing.Color.White
        '
        'MyUom1
        '
        Me.MyUom1.BACK_COLOR1 = System.Drawing.Color.White
        Me.MyUom1.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyUom1.BackColor = System.Drawing.Color.White
        Me.MyUom1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyUom1.Font = New System.Drawing.Font("Khmer OS System", 12.0!)
        Me.MyUom1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyUom1.Location = New System.Drawing.Point(10, 10)
        Me.MyUom1.Margin = New System.Windows.Forms.Padding(10)
        Me.MyUom1.Name = "MyUom1"
        Me.MyUom1.Size = New System.Drawing.Size(180, 135)
        Me.MyUom1.TabIndex = 0
        Me.MyUom1.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.MyUom1.TEXT_COLOR2 = System.Drawing.Color.White
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.L_TITLE)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(400, 40)
        Me.Panel1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(340, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(62, 37)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 4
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
        Me.L_TITLE.Size = New System.Drawing.Size(148, 40)
        Me.L_TITLE.TabIndex = 0
        Me.L_TITLE.Text = "Change UOM"
        Me.L_TITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MyPage1
        '
        Me.MyPage1.ColumnCount = 3
        Me.MyPage1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.MyPage1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MyPage1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.MyPage1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.MyPage1.Location = New System.Drawing.Point(0, 350)
        Me.MyPage1.Margin = New System.Windows.Forms.Padding(0)
        Me.MyPage1.Name = "MyPage1"
        Me.MyPage1.PAGE_COUNT = 1
        Me.MyPage1.PAGE_WIDTH = 50
        Me.MyPage1.RowCount = 1
        Me.MyPage1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MyPage1.Size = New System.Drawing.Size(400, 50)
        Me.MyPage1.TabIndex = 0
        '
        'POS_CHANGE_UOM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 400)
        Me.Controls.Add(Me.TBL)
        Me.Controls.Add(Me.MyPage1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "POS_CHANGE_UOM"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "POS_CHANGE_UOM"
        Me.TBL.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TBL As CustomClass.MyTableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents L_TITLE As System.Windows.Forms.Label
    Friend WithEvents MyPage1 As CustomClass.MyPage
    Friend WithEvents MyUom1 As CustomClass.MyUom
    Friend WithEvents MyUom4 As CustomClass.MyUom
    Friend WithEvents MyUom3 As CustomClass.MyUom
    Friend WithEvents MyUom2 As CustomClass.MyUom
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
