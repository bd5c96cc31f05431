<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FL_BACKUP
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
        Me.B_CLOSE = New System.Windows.Forms.Button()
        Me.B_RESTORE = New System.Windows.Forms.Button()
        Me.B_BACKUP = New System.Windows.Forms.Button()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.T_DB = New System.Windows.Forms.TextBox()
        Me.TP2_PRO1 = New System.Windows.Forms.ProgressBar()
        Me.TP2_L1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'B_CLOSE
        '
        Me.B_CLOSE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CLOSE.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_CLOSE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CLOSE.Location = New System.Drawing.Point(397, 124)
        Me.B_CLOSE.Name = "B_CLOSE"
        Me.B_CLOSE.Size = New System.Drawing.Size(75, 25)
        Me.B_CLOSE.TabIndex = 4
        Me.B_CLOSE.Text = "Close"
        Me.B_CLOSE.UseVisualStyleBackColor = True
        '
        'B_RESTORE
        '
        Me.B_RESTORE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_RESTORE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_RESTORE.Location = New System.Drawing.Point(316, 124)
        Me.B_RESTORE.Name = "B_RESTORE"
        Me.B_RESTORE.Size = New System.Drawing.Size(75, 25)
        Me.B_RESTORE.TabIndex = 3
        Me.B_RESTORE.Text = "Restore"
        Me.B_RESTORE.UseVisualStyleBackColor = True
        '
        'B_BACKUP
        '
        Me.B_BACKUP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_BACKUP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_BACKUP.Location = New System.Drawing.Point(235, 124)
        Me.B_BACKUP.Name = "B_BACKUP"
        Me.B_BACKUP.Size = New System.Drawing.Size(75, 25)
        Me.B_BACKUP.TabIndex = 2
        Me.B_BACKUP.Text = "Backup"
        Me.B_BACKUP.UseVisualStyleBackColor = True
        '
        'L_ID
        '
        Me.L_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID.Location = New System.Drawing.Point(12, 12)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(140, 23)
        Me.L_ID.TabIndex = 0
        Me.L_ID.Text = "Company Database"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DB
        '
        Me.T_DB.BackColor = System.Drawing.Color.White
        Me.T_DB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DB.Location = New System.Drawing.Point(158, 12)
        Me.T_DB.Name = "T_DB"
        Me.T_DB.ReadOnly = True
        Me.T_DB.Size = New System.Drawing.Size(314, 23)
        Me.T_DB.TabIndex = 1
        Me.T_DB.TabStop = False
        '
        'TP2_PRO1
        '
        Me.TP2_PRO1.Location = New System.Drawing.Point(12, 84)
        Me.TP2_PRO1.MarqueeAnimationSpeed = 1
        Me.TP2_PRO1.Name = "TP2_PRO1"
        Me.TP2_PRO1.Size = New System.Drawing.Size(460, 16)
        Me.TP2_PRO1.Step = 1
        Me.TP2_PRO1.TabIndex = 23
        '
        'TP2_L1
        '
        Me.TP2_L1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TP2_L1.Location = New System.Drawing.Point(12, 58)
        Me.TP2_L1.Margin = New System.Windows.Forms.Padding(0)
        Me.TP2_L1.Name = "TP2_L1"
        Me.TP2_L1.Size = New System.Drawing.Size(460, 23)
        Me.TP2_L1.TabIndex = 24
        Me.TP2_L1.Text = "Processed"
        Me.TP2_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FL_BACKUP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_CLOSE
        Me.ClientSize = New System.Drawing.Size(484, 161)
        Me.Controls.Add(Me.TP2_PRO1)
        Me.Controls.Add(Me.TP2_L1)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.T_DB)
        Me.Controls.Add(Me.B_BACKUP)
        Me.Controls.Add(Me.B_RESTORE)
        Me.Controls.Add(Me.B_CLOSE)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FL_BACKUP"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "FL_BACKUP"
        Me.Text = "Backup and Restore"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents B_CLOSE As System.Windows.Forms.Button
    Friend WithEvents B_RESTORE As System.Windows.Forms.Button
    Friend WithEvents B_BACKUP As System.Windows.Forms.Button
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Friend WithEvents T_DB As System.Windows.Forms.TextBox
    Friend WithEvents TP2_PRO1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TP2_L1 As System.Windows.Forms.Label
End Class
