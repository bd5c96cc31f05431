<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LOGIN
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
        Me.L_PRO = New System.Windows.Forms.Label()
        Me.C_PRO = New System.Windows.Forms.ComboBox()
        Me.B_NEW = New System.Windows.Forms.Button()
        Me.B_CLOUD = New System.Windows.Forms.Button()
        Me.L_COM = New System.Windows.Forms.Label()
        Me.C_COM = New System.Windows.Forms.ComboBox()
        Me.B_COM = New System.Windows.Forms.Button()
        Me.L_USER = New System.Windows.Forms.Label()
        Me.T_USER = New System.Windows.Forms.TextBox()
        Me.L_PWD = New System.Windows.Forms.Label()
        Me.T_PWD = New System.Windows.Forms.TextBox()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.B_CANCEL = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'L_PRO
        '
        Me.L_PRO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PRO.Location = New System.Drawing.Point(12, 12)
        Me.L_PRO.Name = "L_PRO"
        Me.L_PRO.Size = New System.Drawing.Size(100, 23)
        Me.L_PRO.TabIndex = 0
        Me.L_PRO.Text = "Profile"
        Me.L_PRO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_PRO
        '
        Me.C_PRO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_PRO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PRO.FormattingEnabled = True
        Me.C_PRO.Location = New System.Drawing.Point(118, 12)
        Me.C_PRO.Name = "C_PRO"
        Me.C_PRO.Size = New System.Drawing.Size(156, 23)
        Me.C_PRO.TabIndex = 1
        '
        'B_NEW
        '
        Me.B_NEW.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_NEW.Location = New System.Drawing.Point(280, 11)
        Me.B_NEW.Name = "B_NEW"
        Me.B_NEW.Size = New System.Drawing.Size(66, 25)
        Me.B_NEW.TabIndex = 2
        Me.B_NEW.Text = "New"
        Me.B_NEW.UseVisualStyleBackColor = True
        '
        'B_CLOUD
        '
        Me.B_CLOUD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CLOUD.Location = New System.Drawing.Point(352, 11)
        Me.B_CLOUD.Name = "B_CLOUD"
        Me.B_CLOUD.Size = New System.Drawing.Size(66, 25)
        Me.B_CLOUD.TabIndex = 3
        Me.B_CLOUD.Text = "Cloud"
        Me.B_CLOUD.UseVisualStyleBackColor = True
        '
        'L_COM
        '
        Me.L_COM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_COM.Location = New System.Drawing.Point(12, 41)
        Me.L_COM.Name = "L_COM"
        Me.L_COM.Size = New System.Drawing.Size(100, 23)
        Me.L_COM.TabIndex = 4
        Me.L_COM.Text = "Company"
        Me.L_COM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_COM
        '
        Me.C_COM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_COM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_COM.FormattingEnabled = True
        Me.C_COM.Location = New System.Drawing.Point(118, 41)
        Me.C_COM.Name = "C_COM"
        Me.C_COM.Size = New System.Drawing.Size(228, 23)
        Me.C_COM.TabIndex = 5
        '
        'B_COM
        '
        Me.B_COM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_COM.Location = New System.Drawing.Point(352, 40)
        Me.B_COM.Name = "B_COM"
        Me.B_COM.Size = New System.Drawing.Size(66, 25)
        Me.B_COM.TabIndex = 6
        Me.B_COM.Text = "List"
        Me.B_COM.UseVisualStyleBackColor = True
        '
        'L_USER
        '
        Me.L_USER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_USER.Location = New System.Drawing.Point(12, 70)
        Me.L_USER.Name = "L_USER"
        Me.L_USER.Size = New System.Drawing.Size(100, 23)
        Me.L_USER.TabIndex = 7
        Me.L_USER.Text = "User ID"
        Me.L_USER.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_USER
        '
        Me.T_USER.BackColor = System.Drawing.Color.White
        Me.T_USER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_USER.Location = New System.Drawing.Point(118, 70)
        Me.T_USER.MaxLength = 50
        Me.T_USER.Name = "T_USER"
        Me.T_USER.Size = New System.Drawing.Size(300, 23)
        Me.T_USER.TabIndex = 8
        '
        'L_PWD
        '
        Me.L_PWD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PWD.Location = New System.Drawing.Point(12, 99)
        Me.L_PWD.Name = "L_PWD"
        Me.L_PWD.Size = New System.Drawing.Size(100, 23)
        Me.L_PWD.TabIndex = 9
        Me.L_PWD.Text = "Password"
        Me.L_PWD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PWD
        '
        Me.T_PWD.BackColor = System.Drawing.Color.White
        Me.T_PWD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PWD.Location = New System.Drawing.Point(118, 99)
        Me.T_PWD.MaxLength = 100
        Me.T_PWD.Name = "T_PWD"
        Me.T_PWD.Size = New System.Drawing.Size(300, 23)
        Me.T_PWD.TabIndex = 10
        Me.T_PWD.UseSystemPasswordChar = True
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(262, 138)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(75, 25)
        Me.B_OK.TabIndex = 11
        Me.B_OK.Text = "Login"
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.Location = New System.Drawing.Point(343, 138)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(75, 25)
        Me.B_CANCEL.TabIndex = 12
        Me.B_CANCEL.Text = "Cancel"
        Me.B_CANCEL.UseVisualStyleBackColor = True
        '
        'LOGIN
        '
        Me.AcceptButton = Me.B_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_CANCEL
        Me.ClientSize = New System.Drawing.Size(430, 175)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.T_PWD)
        Me.Controls.Add(Me.L_PWD)
        Me.Controls.Add(Me.T_USER)
        Me.Controls.Add(Me.L_USER)
        Me.Controls.Add(Me.B_COM)
        Me.Controls.Add(Me.C_COM)
        Me.Controls.Add(Me.L_COM)
        Me.Controls.Add(Me.B_CLOUD)
        Me.Controls.Add(Me.B_NEW)
        Me.Controls.Add(Me.C_PRO)
        Me.Controls.Add(Me.L_PRO)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "LOGIN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents L_PRO As System.Windows.Forms.Label
    Friend WithEvents C_PRO As System.Windows.Forms.ComboBox
    Friend WithEvents B_NEW As System.Windows.Forms.Button
    Friend WithEvents B_CLOUD As System.Windows.Forms.Button
    Friend WithEvents L_COM As System.Windows.Forms.Label
    Friend WithEvents C_COM As System.Windows.Forms.ComboBox
    Friend WithEvents B_COM As System.Windows.Forms.Button
    Friend WithEvents L_USER As System.Windows.Forms.Label
    Friend WithEvents T_USER As System.Windows.Forms.TextBox
    Friend WithEvents L_PWD As System.Windows.Forms.Label
    Friend WithEvents T_PWD As System.Windows.Forms.TextBox
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button

End Class
