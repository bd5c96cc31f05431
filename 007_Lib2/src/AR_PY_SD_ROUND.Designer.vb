<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AR_PY_SD_ROUND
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
        Me.B_OK = New System.Windows.Forms.Button()
        Me.C_ROUND2 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.B_CANCEL = New System.Windows.Forms.Button()
        Me.C_ROUND1 = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(106, 76)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(80, 23)
        Me.B_OK.TabIndex = 3
        Me.B_OK.Text = "OK"
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'C_ROUND2
        '
        Me.C_ROUND2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_ROUND2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_ROUND2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_ROUND2.FormattingEnabled = True
        Me.C_ROUND2.Items.AddRange(New Object() {"Round To Nearest", "Round Up", "Round Down"})
        Me.C_ROUND2.Location = New System.Drawing.Point(106, 41)
        Me.C_ROUND2.Name = "C_ROUND2"
        Me.C_ROUND2.Size = New System.Drawing.Size(166, 23)
        Me.C_ROUND2.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 23)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Rounding"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.Location = New System.Drawing.Point(192, 76)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(80, 23)
        Me.B_CANCEL.TabIndex = 4
        Me.B_CANCEL.Text = "Cancel"
        Me.B_CANCEL.UseVisualStyleBackColor = True
        '
        'C_ROUND1
        '
        Me.C_ROUND1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_ROUND1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_ROUND1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_ROUND1.FormattingEnabled = True
        Me.C_ROUND1.Items.AddRange(New Object() {"0", "5", "10", "100", "1,000", "10,000"})
        Me.C_ROUND1.Location = New System.Drawing.Point(106, 12)
        Me.C_ROUND1.Name = "C_ROUND1"
        Me.C_ROUND1.Size = New System.Drawing.Size(166, 23)
        Me.C_ROUND1.TabIndex = 1
        '
        'AR_PY_SD_ROUND
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_CANCEL
        Me.ClientSize = New System.Drawing.Size(284, 111)
        Me.Controls.Add(Me.C_ROUND1)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.C_ROUND2)
        Me.Controls.Add(Me.B_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AR_PY_SD_ROUND"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rounding"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents C_ROUND2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
    Friend WithEvents C_ROUND1 As System.Windows.Forms.ComboBox
End Class
