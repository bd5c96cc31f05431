<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POST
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
        Me.L_MOD = New System.Windows.Forms.Label()
        Me.C_MOD = New System.Windows.Forms.ComboBox()
        Me.L_FROM = New System.Windows.Forms.Label()
        Me.D_FROM = New System.Windows.Forms.DateTimePicker()
        Me.L_TO = New System.Windows.Forms.Label()
        Me.D_TO = New System.Windows.Forms.DateTimePicker()
        Me.B_SHOW = New System.Windows.Forms.Button()
        Me.K_ALL = New System.Windows.Forms.CheckBox()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.C_POST = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.C_MODULE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_DATE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_REF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_DESC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.B_POST = New System.Windows.Forms.Button()
        Me.B_C = New System.Windows.Forms.Button()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'L_MOD
        '
        Me.L_MOD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_MOD.Location = New System.Drawing.Point(12, 15)
        Me.L_MOD.Name = "L_MOD"
        Me.L_MOD.Size = New System.Drawing.Size(55, 15)
        Me.L_MOD.TabIndex = 0
        Me.L_MOD.Text = "Module"
        '
        'C_MOD
        '
        Me.C_MOD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_MOD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_MOD.Location = New System.Drawing.Point(70, 12)
        Me.C_MOD.Name = "C_MOD"
        Me.C_MOD.Size = New System.Drawing.Size(200, 23)
        Me.C_MOD.TabIndex = 1
        '
        'L_FROM
        '
        Me.L_FROM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_FROM.Location = New System.Drawing.Point(285, 15)
        Me.L_FROM.Name = "L_FROM"
        Me.L_FROM.Size = New System.Drawing.Size(40, 15)
        Me.L_FROM.TabIndex = 2
        Me.L_FROM.Text = "From"
        '
        'D_FROM
        '
        Me.D_FROM.CustomFormat = "dd-MMM-yyyy"
        Me.D_FROM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_FROM.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_FROM.Location = New System.Drawing.Point(328, 12)
        Me.D_FROM.Name = "D_FROM"
        Me.D_FROM.Size = New System.Drawing.Size(120, 23)
        Me.D_FROM.TabIndex = 3
        '
        'L_TO
        '
        Me.L_TO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TO.Location = New System.Drawing.Point(458, 15)
        Me.L_TO.Name = "L_TO"
        Me.L_TO.Size = New System.Drawing.Size(25, 15)
        Me.L_TO.TabIndex = 4
        Me.L_TO.Text = "To"
        '
        'D_TO
        '
        Me.D_TO.CustomFormat = "dd-MMM-yyyy"
        Me.D_TO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_TO.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_TO.Location = New System.Drawing.Point(486, 12)
        Me.D_TO.Name = "D_TO"
        Me.D_TO.Size = New System.Drawing.Size(120, 23)
        Me.D_TO.TabIndex = 5
        '
        'B_SHOW
        '
        Me.B_SHOW.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_SHOW.Location = New System.Drawing.Point(618, 11)
        Me.B_SHOW.Name = "B_SHOW"
        Me.B_SHOW.Size = New System.Drawing.Size(80, 24)
        Me.B_SHOW.TabIndex = 6
        Me.B_SHOW.Text = "S&how"
        '
        'K_ALL
        '
        Me.K_ALL.AutoSize = True
        Me.K_ALL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_ALL.Location = New System.Drawing.Point(12, 44)
        Me.K_ALL.Name = "K_ALL"
        Me.K_ALL.Size = New System.Drawing.Size(74, 19)
        Me.K_ALL.TabIndex = 7
        Me.K_ALL.Text = "Select All"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.C_POST, Me.C_MODULE, Me.C_ID, Me.C_DATE, Me.C_REF, Me.C_DESC})
        Me.DGV.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV.IsDisplayRowNumber = True
        Me.DGV.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV.Location = New System.Drawing.Point(12, 68)
        Me.DGV.Name = "DGV"
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.Size = New System.Drawing.Size(760, 350)
        Me.DGV.TabIndex = 8
        '
        'C_POST
        '
        Me.C_POST.HeaderText = "Post"
        Me.C_POST.Name = "Post"
        Me.C_POST.Width = 40
        '
        'C_MODULE
        '
        Me.C_MODULE.HeaderText = "Module"
        Me.C_MODULE.Name = "Module"
        Me.C_MODULE.ReadOnly = True
        Me.C_MODULE.Width = 80
        '
        'C_ID
        '
        Me.C_ID.HeaderText = "Entry No"
        Me.C_ID.Name = "Entry No"
        Me.C_ID.ReadOnly = True
        Me.C_ID.Width = 110
        '
        'C_DATE
        '
        Me.C_DATE.DefaultCellStyle.Format = "dd-MMM-yyyy"
        Me.C_DATE.HeaderText = "Date"
        Me.C_DATE.Name = "Date"
        Me.C_DATE.ReadOnly = True
        Me.C_DATE.Width = 90
        '
        'C_REF
        '
        Me.C_REF.HeaderText = "Reference"
        Me.C_REF.Name = "Reference"
        Me.C_REF.ReadOnly = True
        Me.C_REF.Width = 120
        '
        'C_DESC
        '
        Me.C_DESC.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.C_DESC.HeaderText = "Description"
        Me.C_DESC.Name = "Description"
        Me.C_DESC.ReadOnly = True
        '
        'B_POST
        '
        Me.B_POST.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_POST.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_POST.Location = New System.Drawing.Point(606, 426)
        Me.B_POST.Name = "B_POST"
        Me.B_POST.Size = New System.Drawing.Size(80, 24)
        Me.B_POST.TabIndex = 9
        Me.B_POST.Text = "&Post"
        '
        'B_C
        '
        Me.B_C.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_C.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_C.Location = New System.Drawing.Point(692, 426)
        Me.B_C.Name = "B_C"
        Me.B_C.Size = New System.Drawing.Size(80, 24)
        Me.B_C.TabIndex = 10
        Me.B_C.Text = "&Close"
        '
        'POST
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 462)
        Me.Controls.Add(Me.B_C)
        Me.Controls.Add(Me.B_POST)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.K_ALL)
        Me.Controls.Add(Me.B_SHOW)
        Me.Controls.Add(Me.D_TO)
        Me.Controls.Add(Me.L_TO)
        Me.Controls.Add(Me.D_FROM)
        Me.Controls.Add(Me.L_FROM)
        Me.Controls.Add(Me.C_MOD)
        Me.Controls.Add(Me.L_MOD)
        Me.Name = "POST"
        Me.Text = "Post Transaction"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents L_MOD As System.Windows.Forms.Label
    Public WithEvents C_MOD As System.Windows.Forms.ComboBox
    Friend WithEvents L_FROM As System.Windows.Forms.Label
    Public WithEvents D_FROM As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_TO As System.Windows.Forms.Label
    Public WithEvents D_TO As System.Windows.Forms.DateTimePicker
    Public WithEvents B_SHOW As System.Windows.Forms.Button
    Public WithEvents K_ALL As System.Windows.Forms.CheckBox
    Public WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents C_POST As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents C_MODULE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_DATE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_REF As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_DESC As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents B_POST As System.Windows.Forms.Button
    Public WithEvents B_C As System.Windows.Forms.Button
End Class
