<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class H_ABOUT_US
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(H_ABOUT_US))
        Me.lblHolder = New System.Windows.Forms.Label()
        Me.lblExpiryDate = New System.Windows.Forms.Label()
        Me.lblSerialName = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblPackages = New System.Windows.Forms.Label()
        Me.lblPackage = New System.Windows.Forms.Label()
        Me.L_Version = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnLicense = New CustomClass.MyButton_Text()
        Me.btnOK = New CustomClass.MyButton_Text()
        Me.MyTableLayoutPanel1 = New CustomClass.MyTableLayoutPanel()
        Me.MyTableLayoutPanel2 = New CustomClass.MyTableLayoutPanel()
        Me.MyTableLayoutPanel1.SuspendLayout()
        Me.MyTableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHolder
        '
        Me.lblHolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHolder.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHolder.ForeColor = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.lblHolder.Location = New System.Drawing.Point(150, 30)
        Me.lblHolder.Margin = New System.Windows.Forms.Padding(0)
        Me.lblHolder.Name = "lblHolder"
        Me.lblHolder.Size = New System.Drawing.Size(368, 30)
        Me.lblHolder.TabIndex = 56
        Me.lblHolder.Text = "a"
        Me.lblHolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblExpiryDate
        '
        Me.lblExpiryDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblExpiryDate.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpiryDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.lblExpiryDate.Location = New System.Drawing.Point(150, 90)
        Me.lblExpiryDate.Margin = New System.Windows.Forms.Padding(0)
        Me.lblExpiryDate.Name = "lblExpiryDate"
        Me.lblExpiryDate.Size = New System.Drawing.Size(368, 30)
        Me.lblExpiryDate.TabIndex = 55
        Me.lblExpiryDate.Text = "a"
        Me.lblExpiryDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSerialName
        '
        Me.lblSerialName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSerialName.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.lblSerialName.Location = New System.Drawing.Point(150, 60)
        Me.lblSerialName.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSerialName.Name = "lblSerialName"
        Me.lblSerialName.Size = New System.Drawing.Size(368, 30)
        Me.lblSerialName.TabIndex = 54
        Me.lblSerialName.Text = "a"
        Me.lblSerialName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(0, 30)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 30)
        Me.Label9.TabIndex = 53
        Me.Label9.Text = "License Holder"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUser
        '
        Me.lblUser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUser.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.lblUser.Location = New System.Drawing.Point(0, 60)
        Me.lblUser.Margin = New System.Windows.Forms.Padding(0)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(150, 30)
        Me.lblUser.TabIndex = 52
        Me.lblUser.Text = "License Number"
        Me.lblUser.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(0, 90)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(150, 30)
        Me.Label8.TabIndex = 51
        Me.Label8.Text = "Expiry Date"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.MyTableLayoutPanel2.SetColumnSpan(Me.Label3, 2)
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(518, 30)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "This product is licensed to:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPackages
        '
        Me.lblPackages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPackages.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblPackages.ForeColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.lblPackages.Location = New System.Drawing.Point(80, 60)
        Me.lblPackages.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPackages.Name = "lblPackages"
        Me.lblPackages.Size = New System.Drawing.Size(438, 30)
        Me.lblPackages.TabIndex = 58
        Me.lblPackages.Text = "Package"
        Me.lblPackages.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPackage
        '
        Me.lblPackage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPackage.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblPackage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.lblPackage.Location = New System.Drawing.Point(0, 60)
        Me.lblPackage.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPackage.Name = "lblPackage"
        Me.lblPackage.Size = New System.Drawing.Size(80, 30)
        Me.lblPackage.TabIndex = 57
        Me.lblPackage.Text = "Package : "
        Me.lblPackage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_Version
        '
        Me.MyTableLayoutPanel1.SetColumnSpan(Me.L_Version, 2)
        Me.L_Version.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_Version.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.L_Version.ForeColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.L_Version.Location = New System.Drawing.Point(0, 30)
        Me.L_Version.Margin = New System.Windows.Forms.Padding(0)
        Me.L_Version.Name = "L_Version"
        Me.L_Version.Size = New System.Drawing.Size(518, 30)
        Me.L_Version.TabIndex = 56
        Me.L_Version.Text = "Version : "
        Me.L_Version.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.MyTableLayoutPanel1.SetColumnSpan(Me.Label6, 2)
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(0, 120)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(518, 30)
        Me.Label6.TabIndex = 55
        Me.Label6.Text = "All rights reserved."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.MyTableLayoutPanel1.SetColumnSpan(Me.Label5, 2)
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(0, 90)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(518, 30)
        Me.Label5.TabIndex = 54
        Me.Label5.Text = "Northwind Software Company"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.MyTableLayoutPanel1.SetColumnSpan(Me.Label4, 2)
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(518, 30)
        Me.Label4.TabIndex = 53
        Me.Label4.Text = "Northwind DORVOLIO"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel3.Location = New System.Drawing.Point(1, 21)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(181, 150)
        Me.Panel3.TabIndex = 57
        '
        'btnLicense
        '
        Me.btnLicense.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.btnLicense.BackColor_Selected = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.btnLicense.BackColor1 = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.btnLicense.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLicense.Curvature = 1
        Me.btnLicense.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLicense.Font_Button = Nothing
        Me.btnLicense.Font_Color = System.Drawing.Color.White
        Me.btnLicense.Location = New System.Drawing.Point(30, 495)
        Me.btnLicense.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLicense.Name = "btnLicense"
        Me.btnLicense.Size = New System.Drawing.Size(163, 35)
        Me.btnLicense.TabIndex = 58
        Me.btnLicense.Text_Button = "&Change Licenses"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.btnOK.BackColor_Selected = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.btnOK.BackColor1 = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOK.Curvature = 1
        Me.btnOK.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Font_Button = Nothing
        Me.btnOK.Font_Color = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(30, 535)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(163, 35)
        Me.btnOK.TabIndex = 59
        Me.btnOK.Text_Button = "&OK"
        '
        'MyTableLayoutPanel1
        '
        Me.MyTableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.MyTableLayoutPanel1.ColumnCount = 2
        Me.MyTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.MyTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MyTableLayoutPanel1.Controls.Add(Me.Label6, 0, 4)
        Me.MyTableLayoutPanel1.Controls.Add(Me.lblPackages, 1, 2)
        Me.MyTableLayoutPanel1.Controls.Add(Me.Label5, 0, 3)
        Me.MyTableLayoutPanel1.Controls.Add(Me.Label4, 0, 0)
        Me.MyTableLayoutPanel1.Controls.Add(Me.lblPackage, 0, 2)
        Me.MyTableLayoutPanel1.Controls.Add(Me.L_Version, 0, 1)
        Me.MyTableLayoutPanel1.Location = New System.Drawing.Point(14, 173)
        Me.MyTableLayoutPanel1.Name = "MyTableLayoutPanel1"
        Me.MyTableLayoutPanel1.RowCount = 6
        Me.MyTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MyTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MyTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MyTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MyTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MyTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MyTableLayoutPanel1.Size = New System.Drawing.Size(518, 166)
        Me.MyTableLayoutPanel1.TabIndex = 60
        '
        'MyTableLayoutPanel2
        '
        Me.MyTableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.MyTableLayoutPanel2.ColumnCount = 2
        Me.MyTableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.MyTableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MyTableLayoutPanel2.Controls.Add(Me.lblExpiryDate, 1, 3)
        Me.MyTableLayoutPanel2.Controls.Add(Me.lblHolder, 1, 1)
        Me.MyTableLayoutPanel2.Controls.Add(Me.Label8, 0, 3)
        Me.MyTableLayoutPanel2.Controls.Add(Me.lblSerialName, 1, 2)
        Me.MyTableLayoutPanel2.Controls.Add(Me.lblUser, 0, 2)
        Me.MyTableLayoutPanel2.Controls.Add(Me.Label3, 0, 0)
        Me.MyTableLayoutPanel2.Controls.Add(Me.Label9, 0, 1)
        Me.MyTableLayoutPanel2.Location = New System.Drawing.Point(14, 356)
        Me.MyTableLayoutPanel2.Name = "MyTableLayoutPanel2"
        Me.MyTableLayoutPanel2.RowCount = 6
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MyTableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MyTableLayoutPanel2.Size = New System.Drawing.Size(518, 133)
        Me.MyTableLayoutPanel2.TabIndex = 61
        '
        'ABOUT_US
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(572, 600)
        Me.Controls.Add(Me.MyTableLayoutPanel2)
        Me.Controls.Add(Me.MyTableLayoutPanel1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnLicense)
        Me.Controls.Add(Me.Panel3)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ABOUT_US"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About Northwind DORVOLIO"
        Me.MyTableLayoutPanel1.ResumeLayout(False)
        Me.MyTableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents L_Version As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblHolder As System.Windows.Forms.Label
    Friend WithEvents lblExpiryDate As System.Windows.Forms.Label
    Friend WithEvents lblSerialName As System.Windows.Forms.Label
    Friend WithEvents lblPackage As System.Windows.Forms.Label
    Friend WithEvents lblPackages As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnLicense As CustomClass.MyButton_Text
    Friend WithEvents btnOK As CustomClass.MyButton_Text
    Friend WithEvents MyTableLayoutPanel2 As CustomClass.MyTableLayoutPanel
    Friend WithEvents MyTableLayoutPanel1 As CustomClass.MyTableLayoutPanel
End Class
