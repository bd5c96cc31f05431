<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_COM_ADD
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
        Me.B_CANCEL = New System.Windows.Forms.Button()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.T_NAME = New System.Windows.Forms.TextBox()
        Me.K_INA = New System.Windows.Forms.CheckBox()
        Me.TP2_PRO1 = New System.Windows.Forms.ProgressBar()
        Me.TP2_L1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.Location = New System.Drawing.Point(397, 174)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(75, 25)
        Me.B_CANCEL.TabIndex = 5
        Me.B_CANCEL.Text = "Cancel"
        Me.B_CANCEL.UseVisualStyleBackColor = True
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(316, 174)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(75, 25)
        Me.B_OK.TabIndex = 4
        Me.B_OK.Text = "OK"
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'L_ID
        '
        Me.L_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID.Location = New System.Drawing.Point(12, 12)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(140, 23)
        Me.L_ID.TabIndex = 0
        Me.L_ID.Text = "Company Name"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_NAME
        '
        Me.T_NAME.BackColor = System.Drawing.Color.White
        Me.T_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME.Location = New System.Drawing.Point(158, 12)
        Me.T_NAME.MaxLength = 100
        Me.T_NAME.Name = "T_NAME"
        Me.T_NAME.Size = New System.Drawing.Size(314, 23)
        Me.T_NAME.TabIndex = 1
        '
        'K_INA
        '
        Me.K_INA.AutoSize = True
        Me.K_INA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_INA.Location = New System.Drawing.Point(158, 41)
        Me.K_INA.Name = "K_INA"
        Me.K_INA.Size = New System.Drawing.Size(67, 19)
        Me.K_INA.TabIndex = 3
        Me.K_INA.Text = "Inactive"
        Me.K_INA.UseVisualStyleBackColor = True
        '
        'TP2_PRO1
        '
        Me.TP2_PRO1.Location = New System.Drawing.Point(12, 134)
        Me.TP2_PRO1.MarqueeAnimationSpeed = 1
        Me.TP2_PRO1.Name = "TP2_PRO1"
        Me.TP2_PRO1.Size = New System.Drawing.Size(460, 16)
        Me.TP2_PRO1.Step = 1
        Me.TP2_PRO1.TabIndex = 23
        '
        'TP2_L1
        '
        Me.TP2_L1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TP2_L1.Location = New System.Drawing.Point(12, 108)
        Me.TP2_L1.Margin = New System.Windows.Forms.Padding(0)
        Me.TP2_L1.Name = "TP2_L1"
        Me.TP2_L1.Size = New System.Drawing.Size(460, 23)
        Me.TP2_L1.TabIndex = 24
        Me.TP2_L1.Text = "Processed Bytes"
        Me.TP2_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MT_COM_ADD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_CANCEL
        Me.ClientSize = New System.Drawing.Size(484, 211)
        Me.Controls.Add(Me.TP2_PRO1)
        Me.Controls.Add(Me.TP2_L1)
        Me.Controls.Add(Me.K_INA)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.T_NAME)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.B_CANCEL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MT_COM_ADD"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "MT_COM_ADD"
        Me.Text = "Company"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Friend WithEvents T_NAME As System.Windows.Forms.TextBox
    Friend WithEvents K_INA As System.Windows.Forms.CheckBox
    Friend WithEvents TP2_PRO1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TP2_L1 As System.Windows.Forms.Label
End Class
