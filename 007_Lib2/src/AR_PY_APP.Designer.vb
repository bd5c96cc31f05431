<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AR_PY_APP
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
        Me.GB = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.L_1 = New System.Windows.Forms.Label()
        Me.L_2 = New System.Windows.Forms.Label()
        Me.L_3 = New System.Windows.Forms.Label()
        Me.L_4 = New System.Windows.Forms.Label()
        Me.L_5 = New System.Windows.Forms.Label()
        Me.L_6 = New System.Windows.Forms.Label()
        Me.L_7 = New System.Windows.Forms.Label()
        Me.L_8 = New System.Windows.Forms.Label()
        Me.L_9 = New System.Windows.Forms.Label()
        Me.L_10 = New System.Windows.Forms.Label()
        Me.L_11 = New System.Windows.Forms.Label()
        Me.L_CUR1 = New System.Windows.Forms.Label()
        Me.L_CUR2 = New System.Windows.Forms.Label()
        Me.L_CUR3 = New System.Windows.Forms.Label()
        Me.L_CUR4 = New System.Windows.Forms.Label()
        Me.L_CUR5 = New System.Windows.Forms.Label()
        Me.L_CUR6 = New System.Windows.Forms.Label()
        Me.L_CUR7 = New System.Windows.Forms.Label()
        Me.T = New System.Windows.Forms.TabControl()
        Me.T_1 = New System.Windows.Forms.TabPage()
        Me.DGV1 = New System.Windows.Forms.DataGridView()
        Me.COL_TYPE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_BAL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_APP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.T_2 = New System.Windows.Forms.TabPage()
        Me.DGV2 = New System.Windows.Forms.DataGridView()
        Me.COL_ACC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ACC_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DESC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_AMT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.B_CANCEL = New System.Windows.Forms.Button()
        Me.GB.SuspendLayout()
        Me.T.SuspendLayout()
        Me.T_1.SuspendLayout()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.T_2.SuspendLayout()
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GB
        '
        Me.GB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GB.Controls.Add(Me.Label1)
        Me.GB.Controls.Add(Me.Label2)
        Me.GB.Controls.Add(Me.Label3)
        Me.GB.Controls.Add(Me.Label4)
        Me.GB.Controls.Add(Me.Label5)
        Me.GB.Controls.Add(Me.Label6)
        Me.GB.Controls.Add(Me.Label7)
        Me.GB.Controls.Add(Me.Label8)
        Me.GB.Controls.Add(Me.Label9)
        Me.GB.Controls.Add(Me.Label10)
        Me.GB.Controls.Add(Me.Label11)
        Me.GB.Controls.Add(Me.Label12)
        Me.GB.Controls.Add(Me.L_1)
        Me.GB.Controls.Add(Me.L_2)
        Me.GB.Controls.Add(Me.L_3)
        Me.GB.Controls.Add(Me.L_4)
        Me.GB.Controls.Add(Me.L_5)
        Me.GB.Controls.Add(Me.L_6)
        Me.GB.Controls.Add(Me.L_7)
        Me.GB.Controls.Add(Me.L_8)
        Me.GB.Controls.Add(Me.L_9)
        Me.GB.Controls.Add(Me.L_10)
        Me.GB.Controls.Add(Me.L_11)
        Me.GB.Controls.Add(Me.L_CUR1)
        Me.GB.Controls.Add(Me.L_CUR2)
        Me.GB.Controls.Add(Me.L_CUR3)
        Me.GB.Controls.Add(Me.L_CUR4)
        Me.GB.Controls.Add(Me.L_CUR5)
        Me.GB.Controls.Add(Me.L_CUR6)
        Me.GB.Controls.Add(Me.L_CUR7)
        Me.GB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB.Location = New System.Drawing.Point(12, 12)
        Me.GB.Name = "GB"
        Me.GB.Size = New System.Drawing.Size(840, 166)
        Me.GB.TabIndex = 0
        Me.GB.TabStop = False
        Me.GB.Text = "Document Information"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 23)
        Me.Label1.Text = "Entry No"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_1
        '
        Me.L_1.Location = New System.Drawing.Point(118, 19)
        Me.L_1.Name = "L_1"
        Me.L_1.Size = New System.Drawing.Size(333, 23)
        Me.L_1.Text = ""
        Me.L_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 23)
        Me.Label2.Text = "Customer"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_2
        '
        Me.L_2.Location = New System.Drawing.Point(118, 42)
        Me.L_2.Name = "L_2"
        Me.L_2.Size = New System.Drawing.Size(333, 23)
        Me.L_2.Text = ""
        Me.L_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 23)
        Me.Label3.Text = "Document No"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_3
        '
        Me.L_3.Location = New System.Drawing.Point(118, 65)
        Me.L_3.Name = "L_3"
        Me.L_3.Size = New System.Drawing.Size(333, 23)
        Me.L_3.Text = ""
        Me.L_3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 23)
        Me.Label4.Text = "Date"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_4
        '
        Me.L_4.Location = New System.Drawing.Point(118, 88)
        Me.L_4.Name = "L_4"
        Me.L_4.Size = New System.Drawing.Size(333, 23)
        Me.L_4.Text = ""
        Me.L_4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 111)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 23)
        Me.Label5.Text = "Class Id"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_5
        '
        Me.L_5.Location = New System.Drawing.Point(118, 111)
        Me.L_5.Name = "L_5"
        Me.L_5.Size = New System.Drawing.Size(333, 23)
        Me.L_5.Text = ""
        Me.L_5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(460, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 23)
        Me.Label6.Text = "Original Amount"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_6
        '
        Me.L_6.Location = New System.Drawing.Point(576, 19)
        Me.L_6.Name = "L_6"
        Me.L_6.Size = New System.Drawing.Size(120, 23)
        Me.L_6.Text = "0.00"
        Me.L_6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_CUR1
        '
        Me.L_CUR1.Location = New System.Drawing.Point(702, 19)
        Me.L_CUR1.Name = "L_CUR1"
        Me.L_CUR1.Size = New System.Drawing.Size(40, 23)
        Me.L_CUR1.Text = ""
        Me.L_CUR1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(460, 42)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 23)
        Me.Label7.Text = "Amount Due"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_7
        '
        Me.L_7.Location = New System.Drawing.Point(576, 42)
        Me.L_7.Name = "L_7"
        Me.L_7.Size = New System.Drawing.Size(120, 23)
        Me.L_7.Text = "0.00"
        Me.L_7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_CUR2
        '
        Me.L_CUR2.Location = New System.Drawing.Point(702, 42)
        Me.L_CUR2.Name = "L_CUR2"
        Me.L_CUR2.Size = New System.Drawing.Size(40, 23)
        Me.L_CUR2.Text = ""
        Me.L_CUR2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(460, 65)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 23)
        Me.Label8.Text = "Total Applied"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_8
        '
        Me.L_8.Location = New System.Drawing.Point(576, 65)
        Me.L_8.Name = "L_8"
        Me.L_8.Size = New System.Drawing.Size(120, 23)
        Me.L_8.Text = "0.00"
        Me.L_8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_CUR3
        '
        Me.L_CUR3.Location = New System.Drawing.Point(702, 65)
        Me.L_CUR3.Name = "L_CUR3"
        Me.L_CUR3.Size = New System.Drawing.Size(40, 23)
        Me.L_CUR3.Text = ""
        Me.L_CUR3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(460, 88)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(110, 23)
        Me.Label9.Text = "Discount"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_9
        '
        Me.L_9.Location = New System.Drawing.Point(576, 88)
        Me.L_9.Name = "L_9"
        Me.L_9.Size = New System.Drawing.Size(120, 23)
        Me.L_9.Text = "0.00"
        Me.L_9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_CUR4
        '
        Me.L_CUR4.Location = New System.Drawing.Point(702, 88)
        Me.L_CUR4.Name = "L_CUR4"
        Me.L_CUR4.Size = New System.Drawing.Size(40, 23)
        Me.L_CUR4.Text = ""
        Me.L_CUR4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(460, 111)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 23)
        Me.Label10.Text = "Cash"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_10
        '
        Me.L_10.Location = New System.Drawing.Point(576, 111)
        Me.L_10.Name = "L_10"
        Me.L_10.Size = New System.Drawing.Size(120, 23)
        Me.L_10.Text = "0.00"
        Me.L_10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_CUR5
        '
        Me.L_CUR5.Location = New System.Drawing.Point(702, 111)
        Me.L_CUR5.Name = "L_CUR5"
        Me.L_CUR5.Size = New System.Drawing.Size(40, 23)
        Me.L_CUR5.Text = ""
        Me.L_CUR5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(460, 134)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(110, 23)
        Me.Label11.Text = "Balance"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_11
        '
        Me.L_11.Location = New System.Drawing.Point(576, 134)
        Me.L_11.Name = "L_11"
        Me.L_11.Size = New System.Drawing.Size(120, 23)
        Me.L_11.Text = "0.00"
        Me.L_11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_CUR6
        '
        Me.L_CUR6.Location = New System.Drawing.Point(702, 134)
        Me.L_CUR6.Name = "L_CUR6"
        Me.L_CUR6.Size = New System.Drawing.Size(40, 23)
        Me.L_CUR6.Text = ""
        Me.L_CUR6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(748, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 23)
        Me.Label12.Text = "Rate"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_CUR7
        '
        Me.L_CUR7.Location = New System.Drawing.Point(748, 42)
        Me.L_CUR7.Name = "L_CUR7"
        Me.L_CUR7.Size = New System.Drawing.Size(80, 23)
        Me.L_CUR7.Text = "1"
        Me.L_CUR7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T
        '
        Me.T.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T.Controls.Add(Me.T_1)
        Me.T.Controls.Add(Me.T_2)
        Me.T.Location = New System.Drawing.Point(12, 184)
        Me.T.Name = "T"
        Me.T.SelectedIndex = 0
        Me.T.Size = New System.Drawing.Size(840, 280)
        Me.T.TabIndex = 1
        '
        'T_1
        '
        Me.T_1.Controls.Add(Me.DGV1)
        Me.T_1.Location = New System.Drawing.Point(4, 22)
        Me.T_1.Name = "T_1"
        Me.T_1.Padding = New System.Windows.Forms.Padding(3)
        Me.T_1.Size = New System.Drawing.Size(832, 254)
        Me.T_1.TabIndex = 0
        Me.T_1.Text = "Apply Credit"
        Me.T_1.UseVisualStyleBackColor = True
        '
        'DGV1
        '
        Me.DGV1.AllowUserToAddRows = False
        Me.DGV1.AllowUserToResizeRows = False
        Me.DGV1.BackgroundColor = System.Drawing.Color.White
        Me.DGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_TYPE, Me.COL_ID, Me.COL_BAL, Me.COL_APP})
        Me.DGV1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV1.Location = New System.Drawing.Point(3, 3)
        Me.DGV1.MultiSelect = False
        Me.DGV1.Name = "DGV1"
        Me.DGV1.Size = New System.Drawing.Size(826, 248)
        Me.DGV1.TabIndex = 0
        '
        'COL_TYPE
        '
        Me.COL_TYPE.HeaderText = "Type"
        Me.COL_TYPE.Name = "COL_TYPE"
        Me.COL_TYPE.ReadOnly = True
        Me.COL_TYPE.Width = 140
        '
        'COL_ID
        '
        Me.COL_ID.HeaderText = "Entry No"
        Me.COL_ID.Name = "COL_ID"
        Me.COL_ID.ReadOnly = True
        Me.COL_ID.Width = 140
        '
        'COL_BAL
        '
        Me.COL_BAL.HeaderText = "Balance"
        Me.COL_BAL.Name = "COL_BAL"
        Me.COL_BAL.ReadOnly = True
        Me.COL_BAL.DefaultCellStyle = New System.Windows.Forms.DataGridViewCellStyle With {.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight}
        Me.COL_BAL.Width = 140
        '
        'COL_APP
        '
        Me.COL_APP.HeaderText = "Apply"
        Me.COL_APP.Name = "COL_APP"
        Me.COL_APP.DefaultCellStyle = New System.Windows.Forms.DataGridViewCellStyle With {.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight}
        Me.COL_APP.Width = 140
        '
        'T_2
        '
        Me.T_2.Controls.Add(Me.DGV2)
        Me.T_2.Location = New System.Drawing.Point(4, 22)
        Me.T_2.Name = "T_2"
        Me.T_2.Padding = New System.Windows.Forms.Padding(3)
        Me.T_2.Size = New System.Drawing.Size(832, 254)
        Me.T_2.TabIndex = 1
        Me.T_2.Text = "Apply to GL Account"
        Me.T_2.UseVisualStyleBackColor = True
        '
        'DGV2
        '
        Me.DGV2.AllowUserToAddRows = True
        Me.DGV2.AllowUserToResizeRows = False
        Me.DGV2.BackgroundColor = System.Drawing.Color.White
        Me.DGV2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ACC, Me.COL_ACC_NAME, Me.COL_DESC, Me.COL_AMT})
        Me.DGV2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV2.Location = New System.Drawing.Point(3, 3)
        Me.DGV2.MultiSelect = False
        Me.DGV2.Name = "DGV2"
        Me.DGV2.Size = New System.Drawing.Size(826, 248)
        Me.DGV2.TabIndex = 0
        '
        'COL_ACC
        '
        Me.COL_ACC.HeaderText = "Account ID"
        Me.COL_ACC.Name = "COL_ACC"
        Me.COL_ACC.Width = 120
        '
        'COL_ACC_NAME
        '
        Me.COL_ACC_NAME.HeaderText = "Account Name"
        Me.COL_ACC_NAME.Name = "COL_ACC_NAME"
        Me.COL_ACC_NAME.ReadOnly = True
        Me.COL_ACC_NAME.Width = 220
        '
        'COL_DESC
        '
        Me.COL_DESC.HeaderText = "Description"
        Me.COL_DESC.Name = "COL_DESC"
        Me.COL_DESC.Width = 260
        '
        'COL_AMT
        '
        Me.COL_AMT.HeaderText = "Amount"
        Me.COL_AMT.Name = "COL_AMT"
        Me.COL_AMT.DefaultCellStyle = New System.Windows.Forms.DataGridViewCellStyle With {.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight}
        Me.COL_AMT.Width = 140
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Location = New System.Drawing.Point(666, 470)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(90, 27)
        Me.B_OK.TabIndex = 2
        Me.B_OK.Text = "OK"
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_CANCEL.Location = New System.Drawing.Point(762, 470)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(90, 27)
        Me.B_CANCEL.TabIndex = 3
        Me.B_CANCEL.Text = "Cancel"
        Me.B_CANCEL.UseVisualStyleBackColor = True
        '
        'AR_PY_APP
        '
        Me.AcceptButton = Me.B_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_CANCEL
        Me.ClientSize = New System.Drawing.Size(864, 509)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.T)
        Me.Controls.Add(Me.GB)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(880, 500)
        Me.Name = "AR_PY_APP"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Credit and GL Account"
        Me.GB.ResumeLayout(False)
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.T_1.ResumeLayout(False)
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.T_2.ResumeLayout(False)
        Me.T.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents L_1 As System.Windows.Forms.Label
    Friend WithEvents L_2 As System.Windows.Forms.Label
    Friend WithEvents L_3 As System.Windows.Forms.Label
    Friend WithEvents L_4 As System.Windows.Forms.Label
    Friend WithEvents L_5 As System.Windows.Forms.Label
    Friend WithEvents L_6 As System.Windows.Forms.Label
    Friend WithEvents L_7 As System.Windows.Forms.Label
    Friend WithEvents L_8 As System.Windows.Forms.Label
    Friend WithEvents L_9 As System.Windows.Forms.Label
    Friend WithEvents L_10 As System.Windows.Forms.Label
    Friend WithEvents L_11 As System.Windows.Forms.Label
    Friend WithEvents L_CUR1 As System.Windows.Forms.Label
    Friend WithEvents L_CUR2 As System.Windows.Forms.Label
    Friend WithEvents L_CUR3 As System.Windows.Forms.Label
    Friend WithEvents L_CUR4 As System.Windows.Forms.Label
    Friend WithEvents L_CUR5 As System.Windows.Forms.Label
    Friend WithEvents L_CUR6 As System.Windows.Forms.Label
    Friend WithEvents L_CUR7 As System.Windows.Forms.Label
    Friend WithEvents T As System.Windows.Forms.TabControl
    Friend WithEvents T_1 As System.Windows.Forms.TabPage
    Friend WithEvents DGV1 As System.Windows.Forms.DataGridView
    Friend WithEvents COL_TYPE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_BAL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_APP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents T_2 As System.Windows.Forms.TabPage
    Friend WithEvents DGV2 As System.Windows.Forms.DataGridView
    Friend WithEvents COL_ACC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ACC_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DESC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_AMT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
End Class
