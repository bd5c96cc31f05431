<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AR_PY_SD_AUTO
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AR_PY_SD_AUTO))
        Me.B_CANCEL = New System.Windows.Forms.Button()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.L_DATE = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.B_TERM = New System.Windows.Forms.Button()
        Me.T_TERM = New System.Windows.Forms.TextBox()
        Me.L_TERM = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.Location = New System.Drawing.Point(312, 105)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(80, 24)
        Me.B_CANCEL.TabIndex = 26
        Me.B_CANCEL.Text = "&Cancel"
        Me.B_CANCEL.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.B_CANCEL.UseVisualStyleBackColor = True
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(226, 105)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(80, 24)
        Me.B_OK.TabIndex = 25
        Me.B_OK.Text = "&OK"
        Me.B_OK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'D_DATE
        '
        Me.D_DATE.CustomFormat = "dd-MMM-yyyy"
        Me.D_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_DATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DATE.Location = New System.Drawing.Point(163, 12)
        Me.D_DATE.Name = "D_DATE"
        Me.D_DATE.Size = New System.Drawing.Size(200, 23)
        Me.D_DATE.TabIndex = 12
        '
        'L_DATE
        '
        Me.L_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DATE.Location = New System.Drawing.Point(12, 12)
        Me.L_DATE.Name = "L_DATE"
        Me.L_DATE.Size = New System.Drawing.Size(145, 23)
        Me.L_DATE.TabIndex = 10
        Me.L_DATE.Text = "Start Date"
        Me.L_DATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Red
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(163, 12)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(2, 23)
        Me.Label11.TabIndex = 11
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_TERM
        '
        Me.B_TERM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_TERM.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_TERM.FlatAppearance.BorderSize = 0
        Me.B_TERM.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_TERM.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_TERM.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_TERM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_TERM.Image = CType(resources.GetObject("B_TERM.Image"), System.Drawing.Image)
        Me.B_TERM.Location = New System.Drawing.Point(369, 46)
        Me.B_TERM.Name = "B_TERM"
        Me.B_TERM.Size = New System.Drawing.Size(20, 23)
        Me.B_TERM.TabIndex = 33
        Me.B_TERM.TabStop = False
        Me.B_TERM.UseVisualStyleBackColor = True
        '
        'T_TERM
        '
        Me.T_TERM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TERM.Location = New System.Drawing.Point(163, 46)
        Me.T_TERM.MaxLength = 250
        Me.T_TERM.Name = "T_TERM"
        Me.T_TERM.ReadOnly = True
        Me.T_TERM.Size = New System.Drawing.Size(200, 23)
        Me.T_TERM.TabIndex = 32
        '
        'L_TERM
        '
        Me.L_TERM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TERM.Location = New System.Drawing.Point(12, 46)
        Me.L_TERM.Name = "L_TERM"
        Me.L_TERM.Size = New System.Drawing.Size(145, 23)
        Me.L_TERM.TabIndex = 31
        Me.L_TERM.Text = "Term ID"
        Me.L_TERM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Red
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(163, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(2, 23)
        Me.Label1.TabIndex = 34
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AR_PY_SD_AUTO
        '
        Me.AcceptButton = Me.B_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_CANCEL
        Me.ClientSize = New System.Drawing.Size(404, 141)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.B_TERM)
        Me.Controls.Add(Me.T_TERM)
        Me.Controls.Add(Me.L_TERM)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.L_DATE)
        Me.Controls.Add(Me.D_DATE)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AR_PY_SD_AUTO"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "AR_PY_SD_AUTO"
        Me.Text = "Auto Generate Schedule"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents D_DATE As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_DATE As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents B_TERM As System.Windows.Forms.Button
    Friend WithEvents T_TERM As System.Windows.Forms.TextBox
    Friend WithEvents L_TERM As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
