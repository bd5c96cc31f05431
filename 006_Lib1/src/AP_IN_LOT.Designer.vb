<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AP_IN_LOT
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
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.L_TransDate = New System.Windows.Forms.Label()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.L_EXPIRY = New System.Windows.Forms.Label()
        Me.D_EXPIRY = New System.Windows.Forms.DateTimePicker()
        Me.L_DESC = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MAIN.SuspendLayout()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_SAVE, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(384, 24)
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
        Me.L_ID.Text = "Lot Number"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(138, 34)
        Me.T_ID.MaxLength = 100
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_ID.TabIndex = 2
        '
        'L_TransDate
        '
        Me.L_TransDate.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TransDate.Location = New System.Drawing.Point(12, 63)
        Me.L_TransDate.Name = "L_TransDate"
        Me.L_TransDate.Size = New System.Drawing.Size(120, 23)
        Me.L_TransDate.TabIndex = 3
        Me.L_TransDate.Text = "Manufacture Date"
        Me.L_TransDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'D_DATE
        '
        Me.D_DATE.CustomFormat = "dd-MMM-yyyy"
        Me.D_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_DATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DATE.Location = New System.Drawing.Point(138, 63)
        Me.D_DATE.Name = "D_DATE"
        Me.D_DATE.Size = New System.Drawing.Size(200, 23)
        Me.D_DATE.TabIndex = 4
        '
        'L_EXPIRY
        '
        Me.L_EXPIRY.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_EXPIRY.Location = New System.Drawing.Point(12, 92)
        Me.L_EXPIRY.Name = "L_EXPIRY"
        Me.L_EXPIRY.Size = New System.Drawing.Size(120, 23)
        Me.L_EXPIRY.TabIndex = 5
        Me.L_EXPIRY.Text = "Expiry Date"
        Me.L_EXPIRY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'D_EXPIRY
        '
        Me.D_EXPIRY.CustomFormat = "dd-MMM-yyyy"
        Me.D_EXPIRY.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_EXPIRY.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_EXPIRY.Location = New System.Drawing.Point(138, 92)
        Me.D_EXPIRY.Name = "D_EXPIRY"
        Me.D_EXPIRY.Size = New System.Drawing.Size(200, 23)
        Me.D_EXPIRY.TabIndex = 6
        '
        'L_DESC
        '
        Me.L_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DESC.Location = New System.Drawing.Point(12, 121)
        Me.L_DESC.Name = "L_DESC"
        Me.L_DESC.Size = New System.Drawing.Size(120, 23)
        Me.L_DESC.TabIndex = 7
        Me.L_DESC.Text = "Remark"
        Me.L_DESC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DESC
        '
        Me.T_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC.Location = New System.Drawing.Point(138, 121)
        Me.T_DESC.MaxLength = 100
        Me.T_DESC.Multiline = True
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.Size = New System.Drawing.Size(200, 78)
        Me.T_DESC.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(137, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(2, 23)
        Me.Label4.TabIndex = 20
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AP_IN_LOT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 211)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.L_DESC)
        Me.Controls.Add(Me.T_DESC)
        Me.Controls.Add(Me.L_EXPIRY)
        Me.Controls.Add(Me.D_EXPIRY)
        Me.Controls.Add(Me.L_TransDate)
        Me.Controls.Add(Me.D_DATE)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.MAIN)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AP_IN_LOT"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "AP_IN_LOT"
        Me.Text = "Lot Number"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Friend WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents L_TransDate As System.Windows.Forms.Label
    Friend WithEvents D_DATE As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_EXPIRY As System.Windows.Forms.Label
    Friend WithEvents D_EXPIRY As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_DESC As System.Windows.Forms.Label
    Friend WithEvents T_DESC As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
