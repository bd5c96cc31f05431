<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FL_SET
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FL_SET))
        Me.K_LOT = New System.Windows.Forms.CheckBox
        Me.L_CUR = New System.Windows.Forms.Label
        Me.B_CUR = New System.Windows.Forms.Button
        Me.T_CUR = New System.Windows.Forms.TextBox
        Me.K_CUR = New System.Windows.Forms.CheckBox
        Me.K_CLA = New System.Windows.Forms.CheckBox
        Me.K_ISS = New System.Windows.Forms.CheckBox
        Me.K_REC = New System.Windows.Forms.CheckBox
        Me.K_NEG = New System.Windows.Forms.CheckBox
        Me.K_TAX = New System.Windows.Forms.CheckBox
        Me.K_POST = New System.Windows.Forms.CheckBox
        Me.B_OK = New System.Windows.Forms.Button
        Me.B_CANCEL = New System.Windows.Forms.Button
        Me.K_VAT = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'K_LOT
        '
        Me.K_LOT.AutoSize = True
        Me.K_LOT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_LOT.Location = New System.Drawing.Point(35, 162)
        Me.K_LOT.Name = "K_LOT"
        Me.K_LOT.Size = New System.Drawing.Size(128, 19)
        Me.K_LOT.TabIndex = 6
        Me.K_LOT.Text = "Enable Lot Number"
        Me.K_LOT.UseVisualStyleBackColor = True
        '
        'L_CUR
        '
        Me.L_CUR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUR.Location = New System.Drawing.Point(32, 234)
        Me.L_CUR.Name = "L_CUR"
        Me.L_CUR.Size = New System.Drawing.Size(440, 23)
        Me.L_CUR.TabIndex = 9
        Me.L_CUR.Text = "Choose the home currency you use in transactions"
        Me.L_CUR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_CUR
        '
        Me.B_CUR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CUR.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_CUR.FlatAppearance.BorderSize = 0
        Me.B_CUR.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_CUR.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_CUR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_CUR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CUR.Image = CType(resources.GetObject("B_CUR.Image"), System.Drawing.Image)
        Me.B_CUR.Location = New System.Drawing.Point(241, 260)
        Me.B_CUR.Name = "B_CUR"
        Me.B_CUR.Size = New System.Drawing.Size(20, 23)
        Me.B_CUR.TabIndex = 11
        Me.B_CUR.TabStop = False
        Me.B_CUR.UseVisualStyleBackColor = True
        '
        'T_CUR
        '
        Me.T_CUR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUR.Location = New System.Drawing.Point(35, 260)
        Me.T_CUR.MaxLength = 100
        Me.T_CUR.Name = "T_CUR"
        Me.T_CUR.ReadOnly = True
        Me.T_CUR.Size = New System.Drawing.Size(200, 23)
        Me.T_CUR.TabIndex = 10
        '
        'K_CUR
        '
        Me.K_CUR.AutoSize = True
        Me.K_CUR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_CUR.Location = New System.Drawing.Point(35, 212)
        Me.K_CUR.Name = "K_CUR"
        Me.K_CUR.Size = New System.Drawing.Size(121, 19)
        Me.K_CUR.TabIndex = 8
        Me.K_CUR.Text = "Multiple Currency"
        Me.K_CUR.UseVisualStyleBackColor = True
        '
        'K_CLA
        '
        Me.K_CLA.AutoSize = True
        Me.K_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_CLA.Location = New System.Drawing.Point(35, 137)
        Me.K_CLA.Name = "K_CLA"
        Me.K_CLA.Size = New System.Drawing.Size(189, 19)
        Me.K_CLA.TabIndex = 5
        Me.K_CLA.Text = "Transaction Class is mandatory" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.K_CLA.UseVisualStyleBackColor = True
        '
        'K_ISS
        '
        Me.K_ISS.AutoSize = True
        Me.K_ISS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_ISS.Location = New System.Drawing.Point(35, 112)
        Me.K_ISS.Name = "K_ISS"
        Me.K_ISS.Size = New System.Drawing.Size(267, 19)
        Me.K_ISS.TabIndex = 4
        Me.K_ISS.Text = "Can issue stock over quantity quoted/ordered" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.K_ISS.UseVisualStyleBackColor = True
        '
        'K_REC
        '
        Me.K_REC.AutoSize = True
        Me.K_REC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_REC.Location = New System.Drawing.Point(35, 87)
        Me.K_REC.Name = "K_REC"
        Me.K_REC.Size = New System.Drawing.Size(235, 19)
        Me.K_REC.TabIndex = 3
        Me.K_REC.Text = "Can receive stock over quantity ordered" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.K_REC.UseVisualStyleBackColor = True
        '
        'K_NEG
        '
        Me.K_NEG.AutoSize = True
        Me.K_NEG.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_NEG.Location = New System.Drawing.Point(35, 62)
        Me.K_NEG.Name = "K_NEG"
        Me.K_NEG.Size = New System.Drawing.Size(360, 19)
        Me.K_NEG.TabIndex = 2
        Me.K_NEG.Text = "Can issue stock even insufficient quantity (posting not allowed)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.K_NEG.UseVisualStyleBackColor = True
        '
        'K_TAX
        '
        Me.K_TAX.AutoSize = True
        Me.K_TAX.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_TAX.Location = New System.Drawing.Point(35, 12)
        Me.K_TAX.Name = "K_TAX"
        Me.K_TAX.Size = New System.Drawing.Size(202, 19)
        Me.K_TAX.TabIndex = 0
        Me.K_TAX.Text = "Calculate tax before sale discount"
        Me.K_TAX.UseVisualStyleBackColor = True
        '
        'K_POST
        '
        Me.K_POST.AutoSize = True
        Me.K_POST.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_POST.Location = New System.Drawing.Point(35, 37)
        Me.K_POST.Name = "K_POST"
        Me.K_POST.Size = New System.Drawing.Size(273, 19)
        Me.K_POST.TabIndex = 1
        Me.K_POST.Text = "Automatic posting of generated journal entries"
        Me.K_POST.UseVisualStyleBackColor = True
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(316, 304)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(75, 25)
        Me.B_OK.TabIndex = 12
        Me.B_OK.Text = "OK"
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.Location = New System.Drawing.Point(397, 304)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(75, 25)
        Me.B_CANCEL.TabIndex = 13
        Me.B_CANCEL.Text = "Cancel"
        Me.B_CANCEL.UseVisualStyleBackColor = True
        '
        'K_VAT
        '
        Me.K_VAT.AutoSize = True
        Me.K_VAT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_VAT.Location = New System.Drawing.Point(35, 187)
        Me.K_VAT.Name = "K_VAT"
        Me.K_VAT.Size = New System.Drawing.Size(239, 19)
        Me.K_VAT.TabIndex = 7
        Me.K_VAT.Text = "Automatic calculate VAT on transactions"
        Me.K_VAT.UseVisualStyleBackColor = True
        '
        'FL_SET
        '
        Me.AcceptButton = Me.B_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 341)
        Me.Controls.Add(Me.K_VAT)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.K_LOT)
        Me.Controls.Add(Me.L_CUR)
        Me.Controls.Add(Me.K_TAX)
        Me.Controls.Add(Me.B_CUR)
        Me.Controls.Add(Me.K_POST)
        Me.Controls.Add(Me.T_CUR)
        Me.Controls.Add(Me.K_NEG)
        Me.Controls.Add(Me.K_CUR)
        Me.Controls.Add(Me.K_REC)
        Me.Controls.Add(Me.K_CLA)
        Me.Controls.Add(Me.K_ISS)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FL_SET"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "MT_GEN_SET"
        Me.Text = "Advanced Setting"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents K_TAX As System.Windows.Forms.CheckBox
    Friend WithEvents K_POST As System.Windows.Forms.CheckBox
    Friend WithEvents K_NEG As System.Windows.Forms.CheckBox
    Friend WithEvents K_ISS As System.Windows.Forms.CheckBox
    Friend WithEvents K_REC As System.Windows.Forms.CheckBox
    Friend WithEvents K_CLA As System.Windows.Forms.CheckBox
    Friend WithEvents K_CUR As System.Windows.Forms.CheckBox
    Friend WithEvents B_CUR As System.Windows.Forms.Button
    Friend WithEvents T_CUR As System.Windows.Forms.TextBox
    Friend WithEvents L_CUR As System.Windows.Forms.Label
    Friend WithEvents K_LOT As System.Windows.Forms.CheckBox
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
    Friend WithEvents K_VAT As System.Windows.Forms.CheckBox
End Class
