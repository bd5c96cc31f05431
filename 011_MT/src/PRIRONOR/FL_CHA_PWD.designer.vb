Imports MT
Namespace Global.PRIRONOR
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FL_CHA_PWD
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
        Me.B_CANCEL = New System.Windows.Forms.Button
        Me.B_OK = New System.Windows.Forms.Button
        Me.L_ID = New System.Windows.Forms.Label
        Me.T_USER = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.T_PWD_OLD = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.T_PWD_CON = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.T_PWD_NEW = New System.Windows.Forms.TextBox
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
        Me.B_CANCEL.TabIndex = 12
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
        Me.B_OK.TabIndex = 11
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
        Me.L_ID.Text = "User ID"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_USER
        '
        Me.T_USER.BackColor = System.Drawing.Color.White
        Me.T_USER.Enabled = False
        Me.T_USER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_USER.Location = New System.Drawing.Point(158, 12)
        Me.T_USER.MaxLength = 100
        Me.T_USER.Name = "T_USER"
        Me.T_USER.Size = New System.Drawing.Size(314, 23)
        Me.T_USER.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Old Password"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PWD_OLD
        '
        Me.T_PWD_OLD.BackColor = System.Drawing.Color.White
        Me.T_PWD_OLD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PWD_OLD.Location = New System.Drawing.Point(158, 41)
        Me.T_PWD_OLD.MaxLength = 100
        Me.T_PWD_OLD.Name = "T_PWD_OLD"
        Me.T_PWD_OLD.Size = New System.Drawing.Size(314, 23)
        Me.T_PWD_OLD.TabIndex = 3
        Me.T_PWD_OLD.UseSystemPasswordChar = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 99)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 23)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Confirm New Password"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PWD_CON
        '
        Me.T_PWD_CON.BackColor = System.Drawing.Color.White
        Me.T_PWD_CON.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PWD_CON.Location = New System.Drawing.Point(158, 99)
        Me.T_PWD_CON.MaxLength = 100
        Me.T_PWD_CON.Name = "T_PWD_CON"
        Me.T_PWD_CON.Size = New System.Drawing.Size(314, 23)
        Me.T_PWD_CON.TabIndex = 7
        Me.T_PWD_CON.UseSystemPasswordChar = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 23)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "New Password"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PWD_NEW
        '
        Me.T_PWD_NEW.BackColor = System.Drawing.Color.White
        Me.T_PWD_NEW.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PWD_NEW.Location = New System.Drawing.Point(158, 70)
        Me.T_PWD_NEW.MaxLength = 100
        Me.T_PWD_NEW.Name = "T_PWD_NEW"
        Me.T_PWD_NEW.Size = New System.Drawing.Size(314, 23)
        Me.T_PWD_NEW.TabIndex = 5
        Me.T_PWD_NEW.UseSystemPasswordChar = True
        '
        'FL_CHA_PWD
        '
        Me.AcceptButton = Me.B_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_CANCEL
        Me.ClientSize = New System.Drawing.Size(484, 211)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.T_PWD_CON)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.T_PWD_NEW)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.T_PWD_OLD)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.T_USER)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.B_CANCEL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FL_CHA_PWD"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "FL_CHA_PWD"
        Me.Text = "Change Your Password"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Friend WithEvents T_USER As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents T_PWD_OLD As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents T_PWD_CON As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents T_PWD_NEW As System.Windows.Forms.TextBox
End Class
End Namespace
