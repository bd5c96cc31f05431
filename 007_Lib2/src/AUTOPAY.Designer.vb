<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AUTOPAY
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
        Me.L_TOTAL = New System.Windows.Forms.Label()
        Me.T_TOTAL = New System.Windows.Forms.TextBox()
        Me.L_APPLIED = New System.Windows.Forms.Label()
        Me.T_APPLIED = New System.Windows.Forms.TextBox()
        Me.L_AMT = New System.Windows.Forms.Label()
        Me.T_AMT = New System.Windows.Forms.TextBox()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.B_CANCEL = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'L_TOTAL
        '
        Me.L_TOTAL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TOTAL.Location = New System.Drawing.Point(12, 12)
        Me.L_TOTAL.Name = "L_TOTAL"
        Me.L_TOTAL.Size = New System.Drawing.Size(100, 23)
        Me.L_TOTAL.TabIndex = 0
        Me.L_TOTAL.Text = "Total Open"
        Me.L_TOTAL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TOTAL
        '
        Me.T_TOTAL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TOTAL.Location = New System.Drawing.Point(118, 12)
        Me.T_TOTAL.Name = "T_TOTAL"
        Me.T_TOTAL.ReadOnly = True
        Me.T_TOTAL.Size = New System.Drawing.Size(154, 23)
        Me.T_TOTAL.TabIndex = 1
        Me.T_TOTAL.TabStop = False
        Me.T_TOTAL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'L_APPLIED
        '
        Me.L_APPLIED.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_APPLIED.Location = New System.Drawing.Point(12, 41)
        Me.L_APPLIED.Name = "L_APPLIED"
        Me.L_APPLIED.Size = New System.Drawing.Size(100, 23)
        Me.L_APPLIED.TabIndex = 2
        Me.L_APPLIED.Text = "Applied"
        Me.L_APPLIED.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_APPLIED
        '
        Me.T_APPLIED.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_APPLIED.Location = New System.Drawing.Point(118, 41)
        Me.T_APPLIED.Name = "T_APPLIED"
        Me.T_APPLIED.ReadOnly = True
        Me.T_APPLIED.Size = New System.Drawing.Size(154, 23)
        Me.T_APPLIED.TabIndex = 3
        Me.T_APPLIED.TabStop = False
        Me.T_APPLIED.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'L_AMT
        '
        Me.L_AMT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AMT.Location = New System.Drawing.Point(12, 70)
        Me.L_AMT.Name = "L_AMT"
        Me.L_AMT.Size = New System.Drawing.Size(100, 23)
        Me.L_AMT.TabIndex = 4
        Me.L_AMT.Text = "Amount to Pay"
        Me.L_AMT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_AMT
        '
        Me.T_AMT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AMT.Location = New System.Drawing.Point(118, 70)
        Me.T_AMT.Name = "T_AMT"
        Me.T_AMT.Size = New System.Drawing.Size(154, 23)
        Me.T_AMT.TabIndex = 5
        Me.T_AMT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(106, 105)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(80, 23)
        Me.B_OK.TabIndex = 6
        Me.B_OK.Text = "OK"
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.Location = New System.Drawing.Point(192, 105)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(80, 23)
        Me.B_CANCEL.TabIndex = 7
        Me.B_CANCEL.Text = "Cancel"
        Me.B_CANCEL.UseVisualStyleBackColor = True
        '
        'AUTOPAY
        '
        Me.AcceptButton = Me.B_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_CANCEL
        Me.ClientSize = New System.Drawing.Size(284, 140)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.T_AMT)
        Me.Controls.Add(Me.L_AMT)
        Me.Controls.Add(Me.T_APPLIED)
        Me.Controls.Add(Me.L_APPLIED)
        Me.Controls.Add(Me.T_TOTAL)
        Me.Controls.Add(Me.L_TOTAL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AUTOPAY"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auto Pay"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents L_TOTAL As System.Windows.Forms.Label
    Friend WithEvents T_TOTAL As System.Windows.Forms.TextBox
    Friend WithEvents L_APPLIED As System.Windows.Forms.Label
    Friend WithEvents T_APPLIED As System.Windows.Forms.TextBox
    Friend WithEvents L_AMT As System.Windows.Forms.Label
    Friend WithEvents T_AMT As System.Windows.Forms.TextBox
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
End Class
