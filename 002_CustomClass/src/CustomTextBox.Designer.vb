<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomTextBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.T_1 = New System.Windows.Forms.TextBox()
        Me.T_2 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'T_1
        '
        Me.T_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_1.Location = New System.Drawing.Point(0, 0)
        Me.T_1.Name = "T_1"
        Me.T_1.Size = New System.Drawing.Size(105, 23)
        Me.T_1.TabIndex = 0
        '
        'T_2
        '
        Me.T_2.Dock = System.Windows.Forms.DockStyle.Right
        Me.T_2.Location = New System.Drawing.Point(105, 0)
        Me.T_2.Name = "T_2"
        Me.T_2.ReadOnly = True
        Me.T_2.Size = New System.Drawing.Size(45, 23)
        Me.T_2.TabIndex = 1
        Me.T_2.TabStop = False
        Me.T_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CustomTextBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.T_1)
        Me.Controls.Add(Me.T_2)
        Me.Margin = New System.Windows.Forms.Padding(3)
        Me.Name = "CustomTextBox"
        Me.Size = New System.Drawing.Size(150, 23)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents T_1 As System.Windows.Forms.TextBox
    Public WithEvents T_2 As System.Windows.Forms.TextBox
End Class
