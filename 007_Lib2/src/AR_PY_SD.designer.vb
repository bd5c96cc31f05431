<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AR_PY_SD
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
        Me.Label7 = New System.Windows.Forms.Label()
        Me.L_PERIOD = New System.Windows.Forms.Label()
        Me.C_PERIOD = New System.Windows.Forms.ComboBox()
        Me.L_INTEREST = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.B_CANCEL = New System.Windows.Forms.Button()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.L_TERM = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.L_METH = New System.Windows.Forms.Label()
        Me.C_METH = New System.Windows.Forms.ComboBox()
        Me.L_PMT_TYPE = New System.Windows.Forms.Label()
        Me.C_PMT_TYPE_1 = New System.Windows.Forms.ComboBox()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.L_DATE = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.T_PMT_TYPE = New System.Windows.Forms.TextBox()
        Me.C_PMT_TYPE_2 = New System.Windows.Forms.ComboBox()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.L_TYPE = New System.Windows.Forms.Label()
        Me.T_INTEREST = New System.Windows.Forms.TextBox()
        Me.T_TERM = New System.Windows.Forms.TextBox()
        Me.T_AMT = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.L_CAL_TYPE = New System.Windows.Forms.Label()
        Me.C_CAL_TYPE = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Red
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(162, 99)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(2, 23)
        Me.Label7.TabIndex = 11
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_PERIOD
        '
        Me.L_PERIOD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PERIOD.Location = New System.Drawing.Point(12, 99)
        Me.L_PERIOD.Name = "L_PERIOD"
        Me.L_PERIOD.Size = New System.Drawing.Size(145, 23)
        Me.L_PERIOD.TabIndex = 10
        Me.L_PERIOD.Text = "Installment Period"
        Me.L_PERIOD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_PERIOD
        '
        Me.C_PERIOD.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PERIOD.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PERIOD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PERIOD.FormattingEnabled = True
        Me.C_PERIOD.Location = New System.Drawing.Point(163, 99)
        Me.C_PERIOD.Name = "C_PERIOD"
        Me.C_PERIOD.Size = New System.Drawing.Size(200, 23)
        Me.C_PERIOD.TabIndex = 12
        '
        'L_INTEREST
        '
        Me.L_INTEREST.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_INTEREST.Location = New System.Drawing.Point(12, 244)
        Me.L_INTEREST.Name = "L_INTEREST"
        Me.L_INTEREST.Size = New System.Drawing.Size(145, 23)
        Me.L_INTEREST.TabIndex = 26
        Me.L_INTEREST.Text = "Interest Rate (p.a)"
        Me.L_INTEREST.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(145, 23)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Description"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DESC
        '
        Me.T_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC.Location = New System.Drawing.Point(163, 12)
        Me.T_DESC.MaxLength = 100
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.Size = New System.Drawing.Size(409, 23)
        Me.T_DESC.TabIndex = 1
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.Location = New System.Drawing.Point(492, 325)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(80, 24)
        Me.B_CANCEL.TabIndex = 32
        Me.B_CANCEL.Text = "&Cancel"
        Me.B_CANCEL.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.B_CANCEL.UseVisualStyleBackColor = True
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(406, 325)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(80, 24)
        Me.B_OK.TabIndex = 31
        Me.B_OK.Text = "&OK"
        Me.B_OK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(162, 128)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(2, 23)
        Me.Label4.TabIndex = 14
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_TERM
        '
        Me.L_TERM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TERM.Location = New System.Drawing.Point(12, 128)
        Me.L_TERM.Name = "L_TERM"
        Me.L_TERM.Size = New System.Drawing.Size(145, 23)
        Me.L_TERM.TabIndex = 13
        Me.L_TERM.Text = "No. of Period (Term)"
        Me.L_TERM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Red
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(162, 273)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(2, 23)
        Me.Label6.TabIndex = 29
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_METH
        '
        Me.L_METH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_METH.Location = New System.Drawing.Point(12, 273)
        Me.L_METH.Name = "L_METH"
        Me.L_METH.Size = New System.Drawing.Size(145, 23)
        Me.L_METH.TabIndex = 28
        Me.L_METH.Text = "Interest Accrual Method"
        Me.L_METH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_METH
        '
        Me.C_METH.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_METH.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_METH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_METH.FormattingEnabled = True
        Me.C_METH.Items.AddRange(New Object() {"Accrue Daily", "Accrue by Payment Period"})
        Me.C_METH.Location = New System.Drawing.Point(163, 273)
        Me.C_METH.Name = "C_METH"
        Me.C_METH.Size = New System.Drawing.Size(200, 23)
        Me.C_METH.TabIndex = 30
        '
        'L_PMT_TYPE
        '
        Me.L_PMT_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PMT_TYPE.Location = New System.Drawing.Point(12, 157)
        Me.L_PMT_TYPE.Name = "L_PMT_TYPE"
        Me.L_PMT_TYPE.Size = New System.Drawing.Size(145, 23)
        Me.L_PMT_TYPE.TabIndex = 16
        Me.L_PMT_TYPE.Text = "Payment Type"
        Me.L_PMT_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_PMT_TYPE_1
        '
        Me.C_PMT_TYPE_1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PMT_TYPE_1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PMT_TYPE_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PMT_TYPE_1.FormattingEnabled = True
        Me.C_PMT_TYPE_1.Items.AddRange(New Object() {"Absolute", "Up to", "Remaining Balance"})
        Me.C_PMT_TYPE_1.Location = New System.Drawing.Point(163, 157)
        Me.C_PMT_TYPE_1.Name = "C_PMT_TYPE_1"
        Me.C_PMT_TYPE_1.Size = New System.Drawing.Size(200, 23)
        Me.C_PMT_TYPE_1.TabIndex = 17
        '
        'D_DATE
        '
        Me.D_DATE.CustomFormat = "dd-MMM-yyyy"
        Me.D_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_DATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DATE.Location = New System.Drawing.Point(163, 186)
        Me.D_DATE.Name = "D_DATE"
        Me.D_DATE.Size = New System.Drawing.Size(200, 23)
        Me.D_DATE.TabIndex = 22
        '
        'L_DATE
        '
        Me.L_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DATE.Location = New System.Drawing.Point(12, 186)
        Me.L_DATE.Name = "L_DATE"
        Me.L_DATE.Size = New System.Drawing.Size(145, 23)
        Me.L_DATE.TabIndex = 20
        Me.L_DATE.Text = "Start Date"
        Me.L_DATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 215)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(145, 23)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Payment Amount"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Red
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(162, 215)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(2, 23)
        Me.Label3.TabIndex = 24
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Red
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(162, 186)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(2, 23)
        Me.Label11.TabIndex = 21
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PMT_TYPE
        '
        Me.T_PMT_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PMT_TYPE.Location = New System.Drawing.Point(475, 157)
        Me.T_PMT_TYPE.MaxLength = 100
        Me.T_PMT_TYPE.Name = "T_PMT_TYPE"
        Me.T_PMT_TYPE.Size = New System.Drawing.Size(97, 23)
        Me.T_PMT_TYPE.TabIndex = 19
        '
        'C_PMT_TYPE_2
        '
        Me.C_PMT_TYPE_2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PMT_TYPE_2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PMT_TYPE_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PMT_TYPE_2.FormattingEnabled = True
        Me.C_PMT_TYPE_2.Items.AddRange(New Object() {"Amount", "%"})
        Me.C_PMT_TYPE_2.Location = New System.Drawing.Point(369, 157)
        Me.C_PMT_TYPE_2.Name = "C_PMT_TYPE_2"
        Me.C_PMT_TYPE_2.Size = New System.Drawing.Size(100, 23)
        Me.C_PMT_TYPE_2.TabIndex = 18
        '
        'C_TYPE
        '
        Me.C_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.FormattingEnabled = True
        Me.C_TYPE.Items.AddRange(New Object() {"One-time", "Recurring"})
        Me.C_TYPE.Location = New System.Drawing.Point(163, 41)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_TYPE.TabIndex = 4
        '
        'L_TYPE
        '
        Me.L_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TYPE.Location = New System.Drawing.Point(12, 41)
        Me.L_TYPE.Name = "L_TYPE"
        Me.L_TYPE.Size = New System.Drawing.Size(145, 23)
        Me.L_TYPE.TabIndex = 2
        Me.L_TYPE.Text = "Type"
        Me.L_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_INTEREST
        '
        Me.T_INTEREST.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_INTEREST.Location = New System.Drawing.Point(163, 244)
        Me.T_INTEREST.MaxLength = 100
        Me.T_INTEREST.Name = "T_INTEREST"
        Me.T_INTEREST.Size = New System.Drawing.Size(200, 23)
        Me.T_INTEREST.TabIndex = 27
        '
        'T_TERM
        '
        Me.T_TERM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TERM.Location = New System.Drawing.Point(163, 128)
        Me.T_TERM.MaxLength = 100
        Me.T_TERM.Name = "T_TERM"
        Me.T_TERM.Size = New System.Drawing.Size(200, 23)
        Me.T_TERM.TabIndex = 15
        '
        'T_AMT
        '
        Me.T_AMT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AMT.Location = New System.Drawing.Point(163, 215)
        Me.T_AMT.MaxLength = 100
        Me.T_AMT.Name = "T_AMT"
        Me.T_AMT.Size = New System.Drawing.Size(200, 23)
        Me.T_AMT.TabIndex = 25
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Red
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(162, 41)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(2, 23)
        Me.Label8.TabIndex = 3
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Red
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(162, 70)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(2, 23)
        Me.Label5.TabIndex = 6
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_CAL_TYPE
        '
        Me.L_CAL_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CAL_TYPE.Location = New System.Drawing.Point(12, 70)
        Me.L_CAL_TYPE.Name = "L_CAL_TYPE"
        Me.L_CAL_TYPE.Size = New System.Drawing.Size(145, 23)
        Me.L_CAL_TYPE.TabIndex = 5
        Me.L_CAL_TYPE.Text = "Payment Calculation Type"
        Me.L_CAL_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_CAL_TYPE
        '
        Me.C_CAL_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_CAL_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_CAL_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_CAL_TYPE.FormattingEnabled = True
        Me.C_CAL_TYPE.Items.AddRange(New Object() {"Equal Payment", "Equal Principle"})
        Me.C_CAL_TYPE.Location = New System.Drawing.Point(163, 70)
        Me.C_CAL_TYPE.Name = "C_CAL_TYPE"
        Me.C_CAL_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_CAL_TYPE.TabIndex = 7
        '
        'AR_PY_SD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 361)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.L_CAL_TYPE)
        Me.Controls.Add(Me.C_CAL_TYPE)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.T_INTEREST)
        Me.Controls.Add(Me.L_TYPE)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.T_PMT_TYPE)
        Me.Controls.Add(Me.C_PMT_TYPE_2)
        Me.Controls.Add(Me.L_PMT_TYPE)
        Me.Controls.Add(Me.C_PMT_TYPE_1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.L_METH)
        Me.Controls.Add(Me.C_METH)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.L_TERM)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.T_DESC)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.L_INTEREST)
        Me.Controls.Add(Me.L_DATE)
        Me.Controls.Add(Me.D_DATE)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.L_PERIOD)
        Me.Controls.Add(Me.C_PERIOD)
        Me.Controls.Add(Me.T_TERM)
        Me.Controls.Add(Me.T_AMT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AR_PY_SD"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "AR_PY_SD"
        Me.Text = "Payment Schedule"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents L_PERIOD As System.Windows.Forms.Label
    Friend WithEvents C_PERIOD As System.Windows.Forms.ComboBox
    Friend WithEvents L_INTEREST As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents T_DESC As System.Windows.Forms.TextBox
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents L_TERM As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents L_METH As System.Windows.Forms.Label
    Friend WithEvents C_METH As System.Windows.Forms.ComboBox
    Friend WithEvents L_PMT_TYPE As System.Windows.Forms.Label
    Friend WithEvents C_PMT_TYPE_1 As System.Windows.Forms.ComboBox
    Friend WithEvents D_DATE As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_DATE As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents T_PMT_TYPE As System.Windows.Forms.TextBox
    Friend WithEvents C_PMT_TYPE_2 As System.Windows.Forms.ComboBox
    Friend WithEvents C_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents L_TYPE As System.Windows.Forms.Label
    Friend WithEvents T_INTEREST As System.Windows.Forms.TextBox
    Friend WithEvents T_TERM As System.Windows.Forms.TextBox
    Friend WithEvents T_AMT As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents L_CAL_TYPE As System.Windows.Forms.Label
    Friend WithEvents C_CAL_TYPE As System.Windows.Forms.ComboBox
End Class
