<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_CONFIG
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
        Me.T_PRO_NAME = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.T_IP = New System.Windows.Forms.TextBox()
        Me.B_TEST = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.T_USER = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.T_PORT = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.T_PWD = New System.Windows.Forms.TextBox()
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
        Me.L_ID.Text = "Profile Name"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PRO_NAME
        '
        Me.T_PRO_NAME.BackColor = System.Drawing.Color.White
        Me.T_PRO_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PRO_NAME.Location = New System.Drawing.Point(158, 12)
        Me.T_PRO_NAME.MaxLength = 100
        Me.T_PRO_NAME.Name = "T_PRO_NAME"
        Me.T_PRO_NAME.Size = New System.Drawing.Size(314, 23)
        Me.T_PRO_NAME.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Host Name / IP Address"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_IP
        '
        Me.T_IP.BackColor = System.Drawing.Color.White
        Me.T_IP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_IP.Location = New System.Drawing.Point(158, 41)
        Me.T_IP.MaxLength = 100
        Me.T_IP.Name = "T_IP"
        Me.T_IP.Size = New System.Drawing.Size(314, 23)
        Me.T_IP.TabIndex = 3
        '
        'B_TEST
        '
        Me.B_TEST.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.B_TEST.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_TEST.Location = New System.Drawing.Point(15, 174)
        Me.B_TEST.Name = "B_TEST"
        Me.B_TEST.Size = New System.Drawing.Size(110, 25)
        Me.B_TEST.TabIndex = 10
        Me.B_TEST.Text = "Test Connection"
        Me.B_TEST.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 99)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 23)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "User Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_USER
        '
        Me.T_USER.BackColor = System.Drawing.Color.White
        Me.T_USER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_USER.Location = New System.Drawing.Point(158, 99)
        Me.T_USER.MaxLength = 100
        Me.T_USER.Name = "T_USER"
        Me.T_USER.Size = New System.Drawing.Size(314, 23)
        Me.T_USER.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 23)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Port"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PORT
        '
        Me.T_PORT.BackColor = System.Drawing.Color.White
        Me.T_PORT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PORT.Location = New System.Drawing.Point(158, 70)
        Me.T_PORT.MaxLength = 100
        Me.T_PORT.Name = "T_PORT"
        Me.T_PORT.Size = New System.Drawing.Size(314, 23)
        Me.T_PORT.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 128)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(140, 23)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Password"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PWD
        '
        Me.T_PWD.BackColor = System.Drawing.Color.White
        Me.T_PWD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PWD.Location = New System.Drawing.Point(158, 128)
        Me.T_PWD.MaxLength = 100
        Me.T_PWD.Name = "T_PWD"
        Me.T_PWD.Size = New System.Drawing.Size(314, 23)
        Me.T_PWD.TabIndex = 9
        Me.T_PWD.UseSystemPasswordChar = True
        '
        'MT_CONFIG
        '
        Me.AcceptButton = Me.B_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_CANCEL
        Me.ClientSize = New System.Drawing.Size(484, 211)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.T_PWD)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.T_USER)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.T_PORT)
        Me.Controls.Add(Me.B_TEST)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.T_IP)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.T_PRO_NAME)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.B_CANCEL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MT_CONFIG"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Profile Connection"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Friend WithEvents T_PRO_NAME As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents T_IP As System.Windows.Forms.TextBox
    Friend WithEvents B_TEST As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents T_USER As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents T_PORT As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents T_PWD As System.Windows.Forms.TextBox

End Class
