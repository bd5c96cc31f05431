<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DESC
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
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.B_C = New System.Windows.Forms.Button()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'T_DESC
        '
        Me.T_DESC.AcceptsReturn = True
        Me.T_DESC.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC.Location = New System.Drawing.Point(12, 12)
        Me.T_DESC.Multiline = True
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.T_DESC.Size = New System.Drawing.Size(600, 267)
        Me.T_DESC.TabIndex = 0
        '
        'B_C
        '
        Me.B_C.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_C.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_C.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_C.Location = New System.Drawing.Point(532, 285)
        Me.B_C.Name = "B_C"
        Me.B_C.Size = New System.Drawing.Size(80, 24)
        Me.B_C.TabIndex = 2
        Me.B_C.Text = "&Cancel"
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.B_OK.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(446, 285)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(80, 24)
        Me.B_OK.TabIndex = 1
        Me.B_OK.Text = "&OK"
        '
        'DESC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_C
        Me.ClientSize = New System.Drawing.Size(624, 321)
        Me.Controls.Add(Me.B_C)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.T_DESC)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DESC"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Description"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents T_DESC As System.Windows.Forms.TextBox
    Friend WithEvents B_C As System.Windows.Forms.Button
    Friend WithEvents B_OK As System.Windows.Forms.Button
End Class
