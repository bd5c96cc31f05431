<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DIALOG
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
        Me.L_SEARCH = New System.Windows.Forms.Label()
        Me.T_SEARCH = New System.Windows.Forms.TextBox()
        Me.dgv = New CustomClass.CustomDataGridView()
        Me.B_ADD = New System.Windows.Forms.Button()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.B_C = New System.Windows.Forms.Button()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'L_SEARCH
        '
        Me.L_SEARCH.AutoSize = True
        Me.L_SEARCH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SEARCH.Location = New System.Drawing.Point(12, 15)
        Me.L_SEARCH.Name = "L_SEARCH"
        Me.L_SEARCH.Size = New System.Drawing.Size(42, 15)
        Me.L_SEARCH.TabIndex = 0
        Me.L_SEARCH.Text = "Search"
        '
        'T_SEARCH
        '
        Me.T_SEARCH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_SEARCH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SEARCH.Location = New System.Drawing.Point(70, 12)
        Me.T_SEARCH.Name = "T_SEARCH"
        Me.T_SEARCH.Size = New System.Drawing.Size(542, 23)
        Me.T_SEARCH.TabIndex = 1
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgv.BackgroundColor = System.Drawing.Color.White
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgv.Location = New System.Drawing.Point(12, 41)
        Me.dgv.MultiSelect = False
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.Size = New System.Drawing.Size(600, 309)
        Me.dgv.TabIndex = 2
        '
        'B_ADD
        '
        Me.B_ADD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.B_ADD.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_ADD.Location = New System.Drawing.Point(12, 356)
        Me.B_ADD.Name = "B_ADD"
        Me.B_ADD.Size = New System.Drawing.Size(100, 24)
        Me.B_ADD.TabIndex = 3
        Me.B_ADD.Text = "&Add New"
        Me.B_ADD.Visible = False
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(446, 356)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(80, 24)
        Me.B_OK.TabIndex = 4
        Me.B_OK.Text = "&OK"
        '
        'B_C
        '
        Me.B_C.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_C.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_C.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_C.Location = New System.Drawing.Point(532, 356)
        Me.B_C.Name = "B_C"
        Me.B_C.Size = New System.Drawing.Size(80, 24)
        Me.B_C.TabIndex = 5
        Me.B_C.Text = "&Cancel"
        '
        'DIALOG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_C
        Me.ClientSize = New System.Drawing.Size(624, 392)
        Me.Controls.Add(Me.B_C)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.B_ADD)
        Me.Controls.Add(Me.dgv)
        Me.Controls.Add(Me.T_SEARCH)
        Me.Controls.Add(Me.L_SEARCH)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DIALOG"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search"
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents L_SEARCH As System.Windows.Forms.Label
    Friend WithEvents T_SEARCH As System.Windows.Forms.TextBox
    Public WithEvents dgv As CustomClass.CustomDataGridView
    Friend WithEvents B_ADD As System.Windows.Forms.Button
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents B_C As System.Windows.Forms.Button
End Class
