<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SYS_GEN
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
        Me.L_VEN = New System.Windows.Forms.Label()
        Me.T_VEN = New System.Windows.Forms.TextBox()
        Me.B_VEN = New System.Windows.Forms.Button()
        Me.T_VEN_NAME = New System.Windows.Forms.TextBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.B_C = New System.Windows.Forms.Button()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'L_VEN
        '
        Me.L_VEN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_VEN.Location = New System.Drawing.Point(12, 15)
        Me.L_VEN.Name = "L_VEN"
        Me.L_VEN.Size = New System.Drawing.Size(70, 15)
        Me.L_VEN.TabIndex = 0
        Me.L_VEN.Text = "Vendor"
        '
        'T_VEN
        '
        Me.T_VEN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_VEN.Location = New System.Drawing.Point(88, 12)
        Me.T_VEN.Name = "T_VEN"
        Me.T_VEN.Size = New System.Drawing.Size(130, 23)
        Me.T_VEN.TabIndex = 1
        '
        'B_VEN
        '
        Me.B_VEN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_VEN.Location = New System.Drawing.Point(218, 12)
        Me.B_VEN.Name = "B_VEN"
        Me.B_VEN.Size = New System.Drawing.Size(25, 23)
        Me.B_VEN.TabIndex = 2
        Me.B_VEN.TabStop = False
        Me.B_VEN.Text = "..."
        '
        'T_VEN_NAME
        '
        Me.T_VEN_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_VEN_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_VEN_NAME.Location = New System.Drawing.Point(249, 12)
        Me.T_VEN_NAME.Name = "T_VEN_NAME"
        Me.T_VEN_NAME.ReadOnly = True
        Me.T_VEN_NAME.Size = New System.Drawing.Size(463, 23)
        Me.T_VEN_NAME.TabIndex = 3
        Me.T_VEN_NAME.TabStop = False
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV.Location = New System.Drawing.Point(12, 41)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersVisible = False
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV.Size = New System.Drawing.Size(700, 339)
        Me.DGV.TabIndex = 4
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(546, 386)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(80, 24)
        Me.B_OK.TabIndex = 5
        Me.B_OK.Text = "&OK"
        '
        'B_C
        '
        Me.B_C.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_C.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_C.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_C.Location = New System.Drawing.Point(632, 386)
        Me.B_C.Name = "B_C"
        Me.B_C.Size = New System.Drawing.Size(80, 24)
        Me.B_C.TabIndex = 6
        Me.B_C.Text = "&Cancel"
        '
        'SYS_GEN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_C
        Me.ClientSize = New System.Drawing.Size(724, 422)
        Me.Controls.Add(Me.B_C)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.T_VEN_NAME)
        Me.Controls.Add(Me.B_VEN)
        Me.Controls.Add(Me.T_VEN)
        Me.Controls.Add(Me.L_VEN)
        Me.MinimizeBox = False
        Me.Name = "SYS_GEN"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Finder"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents L_VEN As System.Windows.Forms.Label
    Public WithEvents T_VEN As System.Windows.Forms.TextBox
    Friend WithEvents B_VEN As System.Windows.Forms.Button
    Public WithEvents T_VEN_NAME As System.Windows.Forms.TextBox
    Public WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents B_C As System.Windows.Forms.Button
End Class
