<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MonthPicker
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
        Me.P_TOP = New System.Windows.Forms.Panel()
        Me.L_YEAR = New System.Windows.Forms.Label()
        Me.B_NEXT = New System.Windows.Forms.Button()
        Me.B_PRE = New System.Windows.Forms.Button()
        Me.TBL = New CustomClass.MyTableLayoutPanel()
        Me.P_TOP.SuspendLayout()
        Me.SuspendLayout()
        '
        'P_TOP
        '
        Me.P_TOP.Controls.Add(Me.L_YEAR)
        Me.P_TOP.Controls.Add(Me.B_NEXT)
        Me.P_TOP.Controls.Add(Me.B_PRE)
        Me.P_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.P_TOP.Location = New System.Drawing.Point(0, 0)
        Me.P_TOP.Name = "P_TOP"
        Me.P_TOP.Size = New System.Drawing.Size(350, 30)
        Me.P_TOP.TabIndex = 0
        '
        'L_YEAR
        '
        Me.L_YEAR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_YEAR.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.L_YEAR.Location = New System.Drawing.Point(40, 0)
        Me.L_YEAR.Name = "L_YEAR"
        Me.L_YEAR.Size = New System.Drawing.Size(270, 30)
        Me.L_YEAR.TabIndex = 2
        Me.L_YEAR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'B_NEXT
        '
        Me.B_NEXT.Dock = System.Windows.Forms.DockStyle.Right
        Me.B_NEXT.Location = New System.Drawing.Point(310, 0)
        Me.B_NEXT.Name = "B_NEXT"
        Me.B_NEXT.Size = New System.Drawing.Size(40, 30)
        Me.B_NEXT.TabIndex = 1
        Me.B_NEXT.Text = ">"
        Me.B_NEXT.UseVisualStyleBackColor = True
        '
        'B_PRE
        '
        Me.B_PRE.Dock = System.Windows.Forms.DockStyle.Left
        Me.B_PRE.Location = New System.Drawing.Point(0, 0)
        Me.B_PRE.Name = "B_PRE"
        Me.B_PRE.Size = New System.Drawing.Size(40, 30)
        Me.B_PRE.TabIndex = 0
        Me.B_PRE.Text = "<"
        Me.B_PRE.UseVisualStyleBackColor = True
        '
        'TBL
        '
        Me.TBL.ColumnCount = 4
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TBL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBL.Location = New System.Drawing.Point(0, 30)
        Me.TBL.Name = "TBL"
        Me.TBL.RowCount = 3
        Me.TBL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TBL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TBL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TBL.Size = New System.Drawing.Size(350, 170)
        Me.TBL.TabIndex = 1
        '
        'MonthPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.TBL)
        Me.Controls.Add(Me.P_TOP)
        Me.Name = "MonthPicker"
        Me.Size = New System.Drawing.Size(350, 200)
        Me.P_TOP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents P_TOP As System.Windows.Forms.Panel
    Friend WithEvents L_YEAR As System.Windows.Forms.Label
    Friend WithEvents B_NEXT As System.Windows.Forms.Button
    Friend WithEvents B_PRE As System.Windows.Forms.Button
    Friend WithEvents TBL As CustomClass.MyTableLayoutPanel
End Class
