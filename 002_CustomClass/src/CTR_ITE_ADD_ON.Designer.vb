<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CTR_ITE_ADD_ON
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
        Me.ADD_ON = New CustomClass.MyAddOn()
        Me.SuspendLayout()
        '
        'ADD_ON
        '
        Me.ADD_ON.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ADD_ON.Location = New System.Drawing.Point(3, 3)
        Me.ADD_ON.Name = "ADD_ON"
        Me.ADD_ON.Size = New System.Drawing.Size(144, 84)
        Me.ADD_ON.TabIndex = 0
        '
        'CTR_ITE_ADD_ON
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ADD_ON)
        Me.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Name = "CTR_ITE_ADD_ON"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(150, 90)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ADD_ON As CustomClass.MyAddOn
End Class
