<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SYS_IE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SYS_IE))
        Me.PercentLabel = New System.Windows.Forms.Label()
        Me.lblLoading = New System.Windows.Forms.Label()
        Me.ProgressIndicator = New System.Windows.Forms.ProgressBar()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.ExistingItemGroup = New System.Windows.Forms.GroupBox()
        Me.KeepExistingRadio = New System.Windows.Forms.RadioButton()
        Me.UpdateModeRadio = New System.Windows.Forms.RadioButton()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.L_TYPE = New System.Windows.Forms.Label()
        Me.FilterGroupBox = New System.Windows.Forms.GroupBox()
        Me.TemplateNameTextBox = New System.Windows.Forms.TextBox()
        Me.FileNameTextBox = New System.Windows.Forms.TextBox()
        Me.ToBrowseButton = New System.Windows.Forms.Button()
        Me.ToTextBox = New System.Windows.Forms.TextBox()
        Me.FromBrowseButton = New System.Windows.Forms.Button()
        Me.FromTextBox = New System.Windows.Forms.TextBox()
        Me.ToLabel = New System.Windows.Forms.Label()
        Me.lblNum = New System.Windows.Forms.Label()
        Me.L_NAME = New System.Windows.Forms.Label()
        Me.C_NAME = New System.Windows.Forms.ComboBox()
        Me.ExistingItemGroup.SuspendLayout()
        Me.FilterGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'PercentLabel
        '
        Me.PercentLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PercentLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PercentLabel.Location = New System.Drawing.Point(392, 208)
        Me.PercentLabel.Name = "lblPer"
        Me.PercentLabel.Size = New System.Drawing.Size(80, 18)
        Me.PercentLabel.TabIndex = 5
        Me.PercentLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLoading
        '
        Me.lblLoading.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblLoading.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoading.Location = New System.Drawing.Point(15, 208)
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(371, 18)
        Me.lblLoading.TabIndex = 4
        Me.lblLoading.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProgressIndicator
        '
        Me.ProgressIndicator.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProgressIndicator.Location = New System.Drawing.Point(15, 229)
        Me.ProgressIndicator.Name = "pbPro"
        Me.ProgressIndicator.Size = New System.Drawing.Size(457, 16)
        Me.ProgressIndicator.TabIndex = 6
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(392, 256)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(306, 256)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "&OK"
        Me.btnOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ExistingItemGroup
        '
        Me.ExistingItemGroup.Controls.Add(Me.KeepExistingRadio)
        Me.ExistingItemGroup.Controls.Add(Me.UpdateModeRadio)
        Me.ExistingItemGroup.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExistingItemGroup.Location = New System.Drawing.Point(15, 128)
        Me.ExistingItemGroup.Name = "GB2"
        Me.ExistingItemGroup.Size = New System.Drawing.Size(457, 80)
        Me.ExistingItemGroup.TabIndex = 3
        Me.ExistingItemGroup.TabStop = False
        Me.ExistingItemGroup.Text = "When an item already exists : "
        '
        'KeepExistingRadio
        '
        Me.KeepExistingRadio.AutoSize = True
        Me.KeepExistingRadio.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeepExistingRadio.Location = New System.Drawing.Point(273, 34)
        Me.KeepExistingRadio.Name = "R_2"
        Me.KeepExistingRadio.Size = New System.Drawing.Size(94, 19)
        Me.KeepExistingRadio.TabIndex = 1
        Me.KeepExistingRadio.Text = "Keep Existing"
        Me.KeepExistingRadio.UseVisualStyleBackColor = True
        '
        'UpdateModeRadio
        '
        Me.UpdateModeRadio.AutoSize = True
        Me.UpdateModeRadio.Checked = True
        Me.UpdateModeRadio.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpdateModeRadio.Location = New System.Drawing.Point(63, 34)
        Me.UpdateModeRadio.Name = "R_1"
        Me.UpdateModeRadio.Size = New System.Drawing.Size(113, 19)
        Me.UpdateModeRadio.TabIndex = 0
        Me.UpdateModeRadio.TabStop = True
        Me.UpdateModeRadio.Text = "Override Existing"
        Me.UpdateModeRadio.UseVisualStyleBackColor = True
        '
        'C_TYPE
        '
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.FormattingEnabled = True
        Me.C_TYPE.Items.AddRange(New Object() {"Excel File (2007 or later)(*.xlsx)"})
        Me.C_TYPE.Location = New System.Drawing.Point(78, 13)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(394, 23)
        Me.C_TYPE.TabIndex = 1
        '
        'L_TYPE
        '
        Me.L_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TYPE.Location = New System.Drawing.Point(12, 12)
        Me.L_TYPE.Name = "L_TYPE"
        Me.L_TYPE.Size = New System.Drawing.Size(60, 24)
        Me.L_TYPE.TabIndex = 0
        Me.L_TYPE.Text = "File Type"
        Me.L_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FilterGroupBox
        '
        Me.FilterGroupBox.Controls.Add(Me.TemplateNameTextBox)
        Me.FilterGroupBox.Controls.Add(Me.FileNameTextBox)
        Me.FilterGroupBox.Controls.Add(Me.ToBrowseButton)
        Me.FilterGroupBox.Controls.Add(Me.ToTextBox)
        Me.FilterGroupBox.Controls.Add(Me.FromBrowseButton)
        Me.FilterGroupBox.Controls.Add(Me.FromTextBox)
        Me.FilterGroupBox.Controls.Add(Me.ToLabel)
        Me.FilterGroupBox.Controls.Add(Me.lblNum)
        Me.FilterGroupBox.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterGroupBox.Location = New System.Drawing.Point(15, 42)
        Me.FilterGroupBox.Name = "GB1"
        Me.FilterGroupBox.Size = New System.Drawing.Size(457, 80)
        Me.FilterGroupBox.TabIndex = 2
        Me.FilterGroupBox.TabStop = False
        Me.FilterGroupBox.Text = "Number : "
        '
        'TemplateNameTextBox
        '
        Me.TemplateNameTextBox.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateNameTextBox.Location = New System.Drawing.Point(225, 47)
        Me.TemplateNameTextBox.MaxLength = 100
        Me.TemplateNameTextBox.Name = "T_TN"
        Me.TemplateNameTextBox.ReadOnly = True
        Me.TemplateNameTextBox.Size = New System.Drawing.Size(200, 23)
        Me.TemplateNameTextBox.TabIndex = 10
        '
        'FileNameTextBox
        '
        Me.FileNameTextBox.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileNameTextBox.Location = New System.Drawing.Point(13, 47)
        Me.FileNameTextBox.MaxLength = 100
        Me.FileNameTextBox.Name = "T_FN"
        Me.FileNameTextBox.ReadOnly = True
        Me.FileNameTextBox.Size = New System.Drawing.Size(200, 23)
        Me.FileNameTextBox.TabIndex = 9
        '
        'ToBrowseButton
        '
        Me.ToBrowseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToBrowseButton.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.ToBrowseButton.FlatAppearance.BorderSize = 0
        Me.ToBrowseButton.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.ToBrowseButton.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.ToBrowseButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ToBrowseButton.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToBrowseButton.Image = CType(resources.GetObject("B_T.Image"), System.Drawing.Image)
        Me.ToBrowseButton.Location = New System.Drawing.Point(431, 18)
        Me.ToBrowseButton.Name = "B_T"
        Me.ToBrowseButton.Size = New System.Drawing.Size(20, 23)
        Me.ToBrowseButton.TabIndex = 8
        Me.ToBrowseButton.TabStop = False
        Me.ToBrowseButton.UseVisualStyleBackColor = True
        '
        'ToTextBox
        '
        Me.ToTextBox.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToTextBox.Location = New System.Drawing.Point(275, 18)
        Me.ToTextBox.MaxLength = 100
        Me.ToTextBox.Name = "T_T"
        Me.ToTextBox.Size = New System.Drawing.Size(150, 23)
        Me.ToTextBox.TabIndex = 7
        '
        'FromBrowseButton
        '
        Me.FromBrowseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FromBrowseButton.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.FromBrowseButton.FlatAppearance.BorderSize = 0
        Me.FromBrowseButton.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.FromBrowseButton.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.FromBrowseButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FromBrowseButton.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FromBrowseButton.Image = CType(resources.GetObject("B_F.Image"), System.Drawing.Image)
        Me.FromBrowseButton.Location = New System.Drawing.Point(219, 18)
        Me.FromBrowseButton.Name = "B_F"
        Me.FromBrowseButton.Size = New System.Drawing.Size(20, 23)
        Me.FromBrowseButton.TabIndex = 6
        Me.FromBrowseButton.TabStop = False
        Me.FromBrowseButton.UseVisualStyleBackColor = True
        '
        'FromTextBox
        '
        Me.FromTextBox.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FromTextBox.Location = New System.Drawing.Point(63, 18)
        Me.FromTextBox.MaxLength = 100
        Me.FromTextBox.Name = "T_F"
        Me.FromTextBox.Size = New System.Drawing.Size(150, 23)
        Me.FromTextBox.TabIndex = 5
        '
        'ToLabel
        '
        Me.ToLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToLabel.Location = New System.Drawing.Point(245, 17)
        Me.ToLabel.Name = "lblTo"
        Me.ToLabel.Size = New System.Drawing.Size(24, 24)
        Me.ToLabel.TabIndex = 2
        Me.ToLabel.Text = "To"
        Me.ToLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNum
        '
        Me.lblNum.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNum.Location = New System.Drawing.Point(6, 17)
        Me.lblNum.Name = "lblNum"
        Me.lblNum.Size = New System.Drawing.Size(51, 24)
        Me.lblNum.TabIndex = 0
        Me.lblNum.Text = "From"
        Me.lblNum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_NAME
        '
        Me.L_NAME.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.L_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NAME.Location = New System.Drawing.Point(12, 256)
        Me.L_NAME.Name = "L_NAME"
        Me.L_NAME.Size = New System.Drawing.Size(60, 24)
        Me.L_NAME.TabIndex = 9
        Me.L_NAME.Text = "File Name"
        Me.L_NAME.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L_NAME.Visible = False
        '
        'C_NAME
        '
        Me.C_NAME.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.C_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_NAME.FormattingEnabled = True
        Me.C_NAME.Location = New System.Drawing.Point(78, 257)
        Me.C_NAME.Name = "C_NAME"
        Me.C_NAME.Size = New System.Drawing.Size(222, 23)
        Me.C_NAME.TabIndex = 10
        Me.C_NAME.Visible = False
        '
        'ImportExportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 291)
        Me.Controls.Add(Me.C_NAME)
        Me.Controls.Add(Me.L_NAME)
        Me.Controls.Add(Me.FilterGroupBox)
        Me.Controls.Add(Me.PercentLabel)
        Me.Controls.Add(Me.lblLoading)
        Me.Controls.Add(Me.ProgressIndicator)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.ExistingItemGroup)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.L_TYPE)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SYS_IE"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import and Export"
        Me.ExistingItemGroup.ResumeLayout(False)
        Me.ExistingItemGroup.PerformLayout()
        Me.FilterGroupBox.ResumeLayout(False)
        Me.FilterGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PercentLabel As System.Windows.Forms.Label
    Friend WithEvents lblLoading As System.Windows.Forms.Label
    Friend WithEvents ProgressIndicator As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents ExistingItemGroup As System.Windows.Forms.GroupBox
    Friend WithEvents KeepExistingRadio As System.Windows.Forms.RadioButton
    Friend WithEvents UpdateModeRadio As System.Windows.Forms.RadioButton
    Friend WithEvents C_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents L_TYPE As System.Windows.Forms.Label
    Friend WithEvents FilterGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents lblNum As System.Windows.Forms.Label
    Friend WithEvents ToLabel As System.Windows.Forms.Label
    Friend WithEvents FromTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FromBrowseButton As System.Windows.Forms.Button
    Friend WithEvents ToBrowseButton As System.Windows.Forms.Button
    Friend WithEvents ToTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TemplateNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents L_NAME As System.Windows.Forms.Label
    Friend WithEvents C_NAME As System.Windows.Forms.ComboBox

    Public RPT_PARAM As Object()
    Public RPT_ID As String
    Public RPT_TYPE As Integer
    Public RPT_NAME As Integer
    Private FilePaths As String()
    Private MT_CUS_CustGroupID As String
    Private _importExport As IMP_EXP
    Private FormName As FORM_NAME
    Private FilePath As String
    Private IsProcess As Boolean
    Private IsUpdateDatabase As Boolean
    Private Worker As System.Threading.Thread
    Private _dataAdapters As MySql.Data.MySqlClient.MySqlDataAdapter()
    Private _dataSet As System.Data.DataSet
    Private ProgressValue As String
    Private DATA_TABLE As System.Data.DataTable
    Private MyTextBox As System.Windows.Forms.TextBox
End Class
