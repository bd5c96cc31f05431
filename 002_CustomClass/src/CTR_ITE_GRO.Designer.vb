<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CTR_ITE_GRO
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
        Me.TBL = New CustomClass.MyTableLayoutPanel()
        Me.P_PAGE = New CustomClass.MyPage()
        Me.SuspendLayout()
        '
        'TBL
        '
        Me.TBL.ColumnCount = 5
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TBL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBL.Location = New System.Drawing.Point(0, 0)
        Me.TBL.Margin = New System.Windows.Forms.Padding(0)
        Me.TBL.Name = "TBL"
        Me.TBL.RowCount = 1
        Me.TBL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL.Size = New System.Drawing.Size(750, 95)
        Me.TBL.TabIndex = 0
        '
        'P_PAGE
        '
        Me.P_PAGE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.P_PAGE.Location = New System.Drawing.Point(0, 95)
        Me.P_PAGE.Margin = New System.Windows.Forms.Padding(0)
        Me.P_PAGE.Name = "P_PAGE"
        Me.P_PAGE.Size = New System.Drawing.Size(750, 25)
        Me.P_PAGE.TabIndex = 1
        '
        'CTR_ITE_GRO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.TBL)
        Me.Controls.Add(Me.P_PAGE)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "CTR_ITE_GRO"
        Me.Size = New System.Drawing.Size(750, 120)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents TBL As CustomClass.MyTableLayoutPanel
    Friend WithEvents P_PAGE As CustomClass.MyPage
End Class
