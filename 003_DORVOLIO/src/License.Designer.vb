<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class License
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
        Me.L_MSG = New System.Windows.Forms.Label()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'L_MSG
        '
        Me.L_MSG.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_MSG.Location = New System.Drawing.Point(12, 12)
        Me.L_MSG.Name = "L_MSG"
        Me.L_MSG.Size = New System.Drawing.Size(360, 60)
        Me.L_MSG.TabIndex = 0
        Me.L_MSG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(297, 84)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(75, 25)
        Me.B_OK.TabIndex = 1
        Me.B_OK.Text = "OK"
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'License
        '
        Me.AcceptButton = Me.B_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_OK
        Me.ClientSize = New System.Drawing.Size(384, 121)
        Me.Controls.Add(Me.L_MSG)
        Me.Controls.Add(Me.B_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "License"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "License"
        Me.Text = "License"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents L_MSG As System.Windows.Forms.Label
    Friend WithEvents B_OK As System.Windows.Forms.Button
End Class
