<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_CHA_KEY
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell’editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.B_CANCEL = New System.Windows.Forms.Button()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.L_OLD_ID = New System.Windows.Forms.Label()
        Me.T_OLD_ID = New System.Windows.Forms.TextBox()
        Me.L_NEW_ID = New System.Windows.Forms.Label()
        Me.T_NEW_ID = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.Location = New System.Drawing.Point(397, 84)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(75, 25)
        Me.B_CANCEL.TabIndex = 12
        Me.B_CANCEL.Text = "Cancel"
        Me.B_CANCEL.UseVisualStyleBackColor = True
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(316, 84)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(75, 25)
        Me.B_OK.TabIndex = 11
        Me.B_OK.Text = "OK"
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'L_OLD_ID
        '
        Me.L_OLD_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_OLD_ID.Location = New System.Drawing.Point(12, 12)
        Me.L_OLD_ID.Name = "L_OLD_ID"
        Me.L_OLD_ID.Size = New System.Drawing.Size(140, 23)
        Me.L_OLD_ID.TabIndex = 0
        Me.L_OLD_ID.Text = "Old Code"
        Me.L_OLD_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_OLD_ID
        '
        Me.T_OLD_ID.BackColor = System.Drawing.Color.White
        Me.T_OLD_ID.Enabled = False
        Me.T_OLD_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_OLD_ID.Location = New System.Drawing.Point(158, 12)
        Me.T_OLD_ID.MaxLength = 100
        Me.T_OLD_ID.Name = "T_OLD_ID"
        Me.T_OLD_ID.Size = New System.Drawing.Size(314, 23)
        Me.T_OLD_ID.TabIndex = 1
        '
        'L_NEW_ID
        '
        Me.L_NEW_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NEW_ID.Location = New System.Drawing.Point(12, 41)
        Me.L_NEW_ID.Name = "L_NEW_ID"
        Me.L_NEW_ID.Size = New System.Drawing.Size(140, 23)
        Me.L_NEW_ID.TabIndex = 2
        Me.L_NEW_ID.Text = "New Code"
        Me.L_NEW_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_NEW_ID
        '
        Me.T_NEW_ID.BackColor = System.Drawing.Color.White
        Me.T_NEW_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NEW_ID.Location = New System.Drawing.Point(158, 41)
        Me.T_NEW_ID.MaxLength = 100
        Me.T_NEW_ID.Name = "T_NEW_ID"
        Me.T_NEW_ID.Size = New System.Drawing.Size(314, 23)
        Me.T_NEW_ID.TabIndex = 3
        '
        'MT_CHA_KEY
        '
        Me.AcceptButton = Me.B_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_CANCEL
        Me.ClientSize = New System.Drawing.Size(484, 121)
        Me.Controls.Add(Me.L_NEW_ID)
        Me.Controls.Add(Me.T_NEW_ID)
        Me.Controls.Add(Me.L_OLD_ID)
        Me.Controls.Add(Me.T_OLD_ID)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.B_CANCEL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MT_CHA_KEY"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "MT_CHA_KEY"
        Me.Text = "Change Key Code"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Public WithEvents L_OLD_ID As System.Windows.Forms.Label
    Public WithEvents T_OLD_ID As System.Windows.Forms.TextBox
    Public WithEvents L_NEW_ID As System.Windows.Forms.Label
    Public WithEvents T_NEW_ID As System.Windows.Forms.TextBox
End Class
