<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FL_USER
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
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.L_NAME = New System.Windows.Forms.Label()
        Me.T_NAME = New System.Windows.Forms.TextBox()
        Me.K_INA = New System.Windows.Forms.CheckBox()
        Me.GB2 = New System.Windows.Forms.GroupBox()
        Me.L_PWD = New System.Windows.Forms.Label()
        Me.T_PWD = New System.Windows.Forms.TextBox()
        Me.L_PWD_CON = New System.Windows.Forms.Label()
        Me.T_PWD_CON = New System.Windows.Forms.TextBox()
        Me.GB3 = New System.Windows.Forms.GroupBox()
        Me.L_ROLE = New System.Windows.Forms.Label()
        Me.CL_ROLE = New System.Windows.Forms.CheckedListBox()
        Me.L_PRI = New System.Windows.Forms.Label()
        Me.CL_PRI = New System.Windows.Forms.CheckedListBox()
        Me.MAIN.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.GB2.SuspendLayout()
        Me.GB3.SuspendLayout()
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
        Me.MAIN.Size = New System.Drawing.Size(484, 24)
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
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.K_INA)
        Me.GB1.Controls.Add(Me.T_NAME)
        Me.GB1.Controls.Add(Me.L_NAME)
        Me.GB1.Controls.Add(Me.T_ID)
        Me.GB1.Controls.Add(Me.L_ID)
        Me.GB1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB1.Location = New System.Drawing.Point(12, 30)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(460, 110)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        Me.GB1.Text = "User"
        '
        'L_ID
        '
        Me.L_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID.Location = New System.Drawing.Point(12, 20)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(120, 23)
        Me.L_ID.TabIndex = 0
        Me.L_ID.Text = "User ID"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(138, 20)
        Me.T_ID.MaxLength = 50
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(300, 23)
        Me.T_ID.TabIndex = 1
        '
        'L_NAME
        '
        Me.L_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NAME.Location = New System.Drawing.Point(12, 49)
        Me.L_NAME.Name = "L_NAME"
        Me.L_NAME.Size = New System.Drawing.Size(120, 23)
        Me.L_NAME.TabIndex = 2
        Me.L_NAME.Text = "User Name"
        Me.L_NAME.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_NAME
        '
        Me.T_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME.Location = New System.Drawing.Point(138, 49)
        Me.T_NAME.MaxLength = 250
        Me.T_NAME.Name = "T_NAME"
        Me.T_NAME.Size = New System.Drawing.Size(300, 23)
        Me.T_NAME.TabIndex = 3
        '
        'K_INA
        '
        Me.K_INA.AutoSize = True
        Me.K_INA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_INA.Location = New System.Drawing.Point(138, 80)
        Me.K_INA.Name = "K_INA"
        Me.K_INA.Size = New System.Drawing.Size(67, 19)
        Me.K_INA.TabIndex = 4
        Me.K_INA.Text = "Inactive"
        Me.K_INA.UseVisualStyleBackColor = True
        '
        'GB2
        '
        Me.GB2.Controls.Add(Me.T_PWD_CON)
        Me.GB2.Controls.Add(Me.L_PWD_CON)
        Me.GB2.Controls.Add(Me.T_PWD)
        Me.GB2.Controls.Add(Me.L_PWD)
        Me.GB2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB2.Location = New System.Drawing.Point(12, 146)
        Me.GB2.Name = "GB2"
        Me.GB2.Size = New System.Drawing.Size(460, 84)
        Me.GB2.TabIndex = 2
        Me.GB2.TabStop = False
        Me.GB2.Text = "Password"
        '
        'L_PWD
        '
        Me.L_PWD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PWD.Location = New System.Drawing.Point(12, 20)
        Me.L_PWD.Name = "L_PWD"
        Me.L_PWD.Size = New System.Drawing.Size(120, 23)
        Me.L_PWD.TabIndex = 0
        Me.L_PWD.Text = "Password"
        Me.L_PWD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PWD
        '
        Me.T_PWD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PWD.Location = New System.Drawing.Point(138, 20)
        Me.T_PWD.MaxLength = 50
        Me.T_PWD.Name = "T_PWD"
        Me.T_PWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.T_PWD.Size = New System.Drawing.Size(300, 23)
        Me.T_PWD.TabIndex = 1
        '
        'L_PWD_CON
        '
        Me.L_PWD_CON.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PWD_CON.Location = New System.Drawing.Point(12, 49)
        Me.L_PWD_CON.Name = "L_PWD_CON"
        Me.L_PWD_CON.Size = New System.Drawing.Size(120, 23)
        Me.L_PWD_CON.TabIndex = 2
        Me.L_PWD_CON.Text = "Confirm Password"
        Me.L_PWD_CON.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PWD_CON
        '
        Me.T_PWD_CON.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PWD_CON.Location = New System.Drawing.Point(138, 49)
        Me.T_PWD_CON.MaxLength = 50
        Me.T_PWD_CON.Name = "T_PWD_CON"
        Me.T_PWD_CON.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.T_PWD_CON.Size = New System.Drawing.Size(300, 23)
        Me.T_PWD_CON.TabIndex = 3
        '
        'GB3
        '
        Me.GB3.Controls.Add(Me.CL_PRI)
        Me.GB3.Controls.Add(Me.L_PRI)
        Me.GB3.Controls.Add(Me.CL_ROLE)
        Me.GB3.Controls.Add(Me.L_ROLE)
        Me.GB3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB3.Location = New System.Drawing.Point(12, 236)
        Me.GB3.Name = "GB3"
        Me.GB3.Size = New System.Drawing.Size(460, 230)
        Me.GB3.TabIndex = 3
        Me.GB3.TabStop = False
        Me.GB3.Text = "Roles and Printing Templates"
        '
        'L_ROLE
        '
        Me.L_ROLE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ROLE.Location = New System.Drawing.Point(12, 20)
        Me.L_ROLE.Name = "L_ROLE"
        Me.L_ROLE.Size = New System.Drawing.Size(120, 23)
        Me.L_ROLE.TabIndex = 0
        Me.L_ROLE.Text = "Roles"
        Me.L_ROLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CL_ROLE
        '
        Me.CL_ROLE.CheckOnClick = True
        Me.CL_ROLE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CL_ROLE.Location = New System.Drawing.Point(138, 20)
        Me.CL_ROLE.Name = "CL_ROLE"
        Me.CL_ROLE.Size = New System.Drawing.Size(300, 94)
        Me.CL_ROLE.TabIndex = 1
        '
        'L_PRI
        '
        Me.L_PRI.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PRI.Location = New System.Drawing.Point(12, 122)
        Me.L_PRI.Name = "L_PRI"
        Me.L_PRI.Size = New System.Drawing.Size(120, 23)
        Me.L_PRI.TabIndex = 2
        Me.L_PRI.Text = "Printing Templates"
        Me.L_PRI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CL_PRI
        '
        Me.CL_PRI.CheckOnClick = True
        Me.CL_PRI.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CL_PRI.Location = New System.Drawing.Point(138, 122)
        Me.CL_PRI.Name = "CL_PRI"
        Me.CL_PRI.Size = New System.Drawing.Size(300, 94)
        Me.CL_PRI.TabIndex = 3
        '
        'FL_USER
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 478)
        Me.Controls.Add(Me.GB3)
        Me.Controls.Add(Me.GB2)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.MAIN)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MAIN
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FL_USER"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "FL_USER"
        Me.Text = "User"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.GB2.ResumeLayout(False)
        Me.GB2.PerformLayout()
        Me.GB3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Public WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Public WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents L_NAME As System.Windows.Forms.Label
    Public WithEvents T_NAME As System.Windows.Forms.TextBox
    Public WithEvents K_INA As System.Windows.Forms.CheckBox
    Public WithEvents GB2 As System.Windows.Forms.GroupBox
    Friend WithEvents L_PWD As System.Windows.Forms.Label
    Public WithEvents T_PWD As System.Windows.Forms.TextBox
    Friend WithEvents L_PWD_CON As System.Windows.Forms.Label
    Public WithEvents T_PWD_CON As System.Windows.Forms.TextBox
    Public WithEvents GB3 As System.Windows.Forms.GroupBox
    Friend WithEvents L_ROLE As System.Windows.Forms.Label
    Public WithEvents CL_ROLE As System.Windows.Forms.CheckedListBox
    Friend WithEvents L_PRI As System.Windows.Forms.Label
    Public WithEvents CL_PRI As System.Windows.Forms.CheckedListBox
End Class
