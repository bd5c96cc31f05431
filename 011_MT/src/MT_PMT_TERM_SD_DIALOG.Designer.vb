<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_PMT_TERM_SD_DIALOG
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
        Me.B_OK = New System.Windows.Forms.Button
        Me.C_PMT_START = New System.Windows.Forms.ComboBox
        Me.T_PMT_START = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(144, 46)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(50, 23)
        Me.B_OK.TabIndex = 0
        Me.B_OK.Text = "OK"
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'C_PMT_START
        '
        Me.C_PMT_START.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PMT_START.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PMT_START.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PMT_START.FormattingEnabled = True
        Me.C_PMT_START.Location = New System.Drawing.Point(119, 12)
        Me.C_PMT_START.Name = "C_PMT_START"
        Me.C_PMT_START.Size = New System.Drawing.Size(75, 23)
        Me.C_PMT_START.TabIndex = 17
        '
        'T_PMT_START
        '
        Me.T_PMT_START.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PMT_START.Location = New System.Drawing.Point(13, 12)
        Me.T_PMT_START.MaxLength = 100
        Me.T_PMT_START.Name = "T_PMT_START"
        Me.T_PMT_START.Size = New System.Drawing.Size(100, 23)
        Me.T_PMT_START.TabIndex = 16
        '
        'MT_PMT_TERM_SD_DIALOG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(208, 81)
        Me.Controls.Add(Me.C_PMT_START)
        Me.Controls.Add(Me.T_PMT_START)
        Me.Controls.Add(Me.B_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MT_PMT_TERM_SD_DIALOG"
        Me.Text = "Next Payment Date"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents C_PMT_START As System.Windows.Forms.ComboBox
    Friend WithEvents T_PMT_START As System.Windows.Forms.TextBox
End Class
