<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SYS_HOME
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SYS_HOME))
        Me.TBL = New CustomClass.MyTableLayoutPanel()
        Me.L_MAIN = New CustomClass.MyLabel()
        Me.L_TRAN = New CustomClass.MyLabel()
        Me.L_SET = New CustomClass.MyLabel()
        Me.TBL.SuspendLayout()
        Me.SuspendLayout()
        '
        'TBL
        '
        Me.TBL.ColumnCount = 2
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL.Controls.Add(Me.L_MAIN, 1, 0)
        Me.TBL.Controls.Add(Me.L_TRAN, 0, 2)
        Me.TBL.Controls.Add(Me.L_SET, 0, 0)
        Me.TBL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBL.Location = New System.Drawing.Point(3, 3)
        Me.TBL.Name = "TBL"
        Me.TBL.RowCount = 4
        Me.TBL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TBL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TBL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBL.Size = New System.Drawing.Size(1145, 653)
        Me.TBL.TabIndex = 0
        '
        'L_MAIN
        '
        Me.L_MAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_MAIN.Enabled = False
        Me.L_MAIN.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_MAIN.ForeColor = System.Drawing.Color.FromArgb(CType(CType(176, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.L_MAIN.ForeColor_Seleted = System.Drawing.Color.FromArgb(CType(CType(176, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.L_MAIN.Image = CType(resources.GetObject("L_MAIN.Image"), System.Drawing.Image)
        Me.L_MAIN.Location = New System.Drawing.Point(572, 0)
        Me.L_MAIN.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Me.L_MAIN.Name = "L_MAIN"
        Me.L_MAIN.REM_COUNT = "0"
        Me.L_MAIN.Selected_BackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_MAIN.Size = New System.Drawing.Size(573, 50)
        Me.L_MAIN.TabIndex = 2
        Me.L_MAIN.Text = "Maintenance"
        '
        'L_TRAN
        '
        Me.L_TRAN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_TRAN.Enabled = False
        Me.L_TRAN.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TRAN.ForeColor = System.Drawing.Color.FromArgb(CType(CType(176, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.L_TRAN.ForeColor_Seleted = System.Drawing.Color.FromArgb(CType(CType(176, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.L_TRAN.Image = CType(resources.GetObject("L_TRAN.Image"), System.Drawing.Image)
        Me.L_TRAN.Location = New System.Drawing.Point(0, 326)
        Me.L_TRAN.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Me.L_TRAN.Name = "L_TRAN"
        Me.L_TRAN.REM_COUNT = "0"
        Me.L_TRAN.Selected_BackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_TRAN.Size = New System.Drawing.Size(572, 50)
        Me.L_TRAN.TabIndex = 0
        Me.L_TRAN.Text = "Transactions"
        '
        'L_SET
        '
        Me.L_SET.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_SET.Enabled = False
        Me.L_SET.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SET.ForeColor = System.Drawing.Color.FromArgb(CType(CType(176, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.L_SET.ForeColor_Seleted = System.Drawing.Color.FromArgb(CType(CType(176, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.L_SET.Image = CType(resources.GetObject("L_SET.Image"), System.Drawing.Image)
        Me.L_SET.Location = New System.Drawing.Point(0, 0)
        Me.L_SET.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Me.L_SET.Name = "L_SET"
        Me.L_SET.REM_COUNT = "0"
        Me.L_SET.Selected_BackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.L_SET.Size = New System.Drawing.Size(572, 50)
        Me.L_SET.TabIndex = 1
        Me.L_SET.Text = "Setting"
        '
        'SYS_HOME
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1151, 659)
        Me.Controls.Add(Me.TBL)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SYS_HOME"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "SYS_HOME"
        Me.Text = "Home"
        Me.TBL.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents L_TRAN As CustomClass.MyLabel
    Friend WithEvents L_MAIN As CustomClass.MyLabel
    Friend WithEvents L_SET As CustomClass.MyLabel
    Public WithEvents TBL As CustomClass.MyTableLayoutPanel
End Class
