<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_TRF_ITE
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.L_TITLE = New System.Windows.Forms.Label()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.CTR_OTL_GRO1 = New CustomClass.CTR_OTL_GRO()
        Me.CTR_OTL1 = New CustomClass.CTR_OTL()
        Me.B_OK = New CustomClass.MyMenu()
        Me.B_CANCEL = New CustomClass.MyMenu()
        Me.Panel1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Panel1.Controls.Add(Me.L_TITLE)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1000, 40)
        Me.Panel1.TabIndex = 1
        '
        'L_TITLE
        '
        Me.L_TITLE.BackColor = System.Drawing.Color.Transparent
        Me.L_TITLE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_TITLE.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TITLE.Location = New System.Drawing.Point(0, 0)
        Me.L_TITLE.Name = "L_TITLE"
        Me.L_TITLE.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.L_TITLE.Size = New System.Drawing.Size(1000, 40)
        Me.L_TITLE.TabIndex = 0
        Me.L_TITLE.Text = "Transfer Item"
        Me.L_TITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Location = New System.Drawing.Point(12, 52)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersVisible = False
        Me.DGV.RowTemplate.Height = 30
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV.Size = New System.Drawing.Size(420, 470)
        Me.DGV.TabIndex = 2
        '
        'CTR_OTL_GRO1
        '
        Me.CTR_OTL_GRO1.Location = New System.Drawing.Point(444, 52)
        Me.CTR_OTL_GRO1.Name = "CTR_OTL_GRO1"
        Me.CTR_OTL_GRO1.Size = New System.Drawing.Size(544, 100)
        Me.CTR_OTL_GRO1.TabIndex = 3
        '
        'CTR_OTL1
        '
        Me.CTR_OTL1.Location = New System.Drawing.Point(444, 158)
        Me.CTR_OTL1.Name = "CTR_OTL1"
        Me.CTR_OTL1.Size = New System.Drawing.Size(544, 364)
        Me.CTR_OTL1.TabIndex = 4
        '
        'B_OK
        '
        Me.B_OK.BACK_COLOR1 = System.Drawing.Color.White
        Me.B_OK.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_OK.BackColor = System.Drawing.Color.White
        Me.B_OK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_OK.Location = New System.Drawing.Point(782, 533)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(100, 45)
        Me.B_OK.TabIndex = 20
        Me.B_OK.Text = "OK"
        Me.B_OK.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_OK.TEXT_COLOR2 = System.Drawing.Color.White
        Me.B_OK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'B_CANCEL
        '
        Me.B_CANCEL.BACK_COLOR1 = System.Drawing.Color.White
        Me.B_CANCEL.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_CANCEL.BackColor = System.Drawing.Color.White
        Me.B_CANCEL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_CANCEL.Location = New System.Drawing.Point(888, 533)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(100, 45)
        Me.B_CANCEL.TabIndex = 21
        Me.B_CANCEL.Text = "Cancel"
        Me.B_CANCEL.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_CANCEL.TEXT_COLOR2 = System.Drawing.Color.White
        Me.B_CANCEL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'POS_TRF_ITE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1000, 590)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.CTR_OTL1)
        Me.Controls.Add(Me.CTR_OTL_GRO1)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "POS_TRF_ITE"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Transfer Item"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents L_TITLE As System.Windows.Forms.Label
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents CTR_OTL_GRO1 As CustomClass.CTR_OTL_GRO
    Public WithEvents CTR_OTL1 As CustomClass.CTR_OTL
    Friend WithEvents B_OK As CustomClass.MyMenu
    Friend WithEvents B_CANCEL As CustomClass.MyMenu
End Class
