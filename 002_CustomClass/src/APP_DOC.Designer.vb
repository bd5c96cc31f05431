<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class APP_DOC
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.L_1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.L_2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.L_3 = New System.Windows.Forms.Label()
        Me.L_VEN = New System.Windows.Forms.Label()
        Me.L_4 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.L_5 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.L_6 = New System.Windows.Forms.Label()
        Me.L_CUR1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.L_9 = New System.Windows.Forms.Label()
        Me.L_CUR2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.L_7 = New System.Windows.Forms.Label()
        Me.L_CUR3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.L_8 = New System.Windows.Forms.Label()
        Me.L_CUR4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.T_CLA = New System.Windows.Forms.TextBox()
        Me.B_CLA = New System.Windows.Forms.Button()
        Me.T_CLA_NAME = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.T_METH = New System.Windows.Forms.TextBox()
        Me.B_METH = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.T_ACC = New System.Windows.Forms.TextBox()
        Me.B_ACC = New System.Windows.Forms.Button()
        Me.T_ACC_NAME = New System.Windows.Forms.TextBox()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.B_C = New System.Windows.Forms.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DATE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_REF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_AMT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_BAL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_APP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Entry No"
        '
        'L_1
        '
        Me.L_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_1.Location = New System.Drawing.Point(110, 12)
        Me.L_1.Name = "L_1"
        Me.L_1.Size = New System.Drawing.Size(260, 18)
        Me.L_1.TabIndex = 1
        Me.L_1.Text = ""
        '
        'Label2
        '
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 18)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Reference"
        '
        'L_2
        '
        Me.L_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_2.Location = New System.Drawing.Point(110, 36)
        Me.L_2.Name = "L_2"
        Me.L_2.Size = New System.Drawing.Size(260, 18)
        Me.L_2.TabIndex = 3
        Me.L_2.Text = ""
        '
        'Label3
        '
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 18)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Date"
        '
        'L_3
        '
        Me.L_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L_3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_3.Location = New System.Drawing.Point(110, 60)
        Me.L_3.Name = "L_3"
        Me.L_3.Size = New System.Drawing.Size(260, 18)
        Me.L_3.TabIndex = 5
        Me.L_3.Text = ""
        '
        'L_VEN
        '
        Me.L_VEN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L_VEN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_VEN.Location = New System.Drawing.Point(12, 84)
        Me.L_VEN.Name = "L_VEN"
        Me.L_VEN.Size = New System.Drawing.Size(95, 18)
        Me.L_VEN.TabIndex = 6
        Me.L_VEN.Text = "Vendor"
        '
        'L_4
        '
        Me.L_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L_4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_4.Location = New System.Drawing.Point(110, 84)
        Me.L_4.Name = "L_4"
        Me.L_4.Size = New System.Drawing.Size(260, 18)
        Me.L_4.TabIndex = 7
        Me.L_4.Text = ""
        '
        'Label4
        '
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 18)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Class"
        '
        'L_5
        '
        Me.L_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L_5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_5.Location = New System.Drawing.Point(110, 108)
        Me.L_5.Name = "L_5"
        Me.L_5.Size = New System.Drawing.Size(260, 18)
        Me.L_5.TabIndex = 9
        Me.L_5.Text = ""
        '
        'Label5
        '
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(400, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 18)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Total"
        '
        'L_6
        '
        Me.L_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.L_6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_6.Location = New System.Drawing.Point(486, 12)
        Me.L_6.Name = "L_6"
        Me.L_6.Size = New System.Drawing.Size(140, 18)
        Me.L_6.TabIndex = 11
        Me.L_6.Text = ""
        '
        'L_CUR1
        '
        Me.L_CUR1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L_CUR1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUR1.Location = New System.Drawing.Point(632, 12)
        Me.L_CUR1.Name = "L_CUR1"
        Me.L_CUR1.Size = New System.Drawing.Size(60, 18)
        Me.L_CUR1.TabIndex = 12
        Me.L_CUR1.Text = ""
        '
        'Label6
        '
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(400, 36)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 18)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Available"
        '
        'L_9
        '
        Me.L_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.L_9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_9.Location = New System.Drawing.Point(486, 36)
        Me.L_9.Name = "L_9"
        Me.L_9.Size = New System.Drawing.Size(140, 18)
        Me.L_9.TabIndex = 14
        Me.L_9.Text = ""
        '
        'L_CUR2
        '
        Me.L_CUR2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L_CUR2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUR2.Location = New System.Drawing.Point(632, 36)
        Me.L_CUR2.Name = "L_CUR2"
        Me.L_CUR2.Size = New System.Drawing.Size(60, 18)
        Me.L_CUR2.TabIndex = 15
        Me.L_CUR2.Text = ""
        '
        'Label7
        '
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(400, 60)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 18)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Applied"
        '
        'L_7
        '
        Me.L_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.L_7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_7.Location = New System.Drawing.Point(486, 60)
        Me.L_7.Name = "L_7"
        Me.L_7.Size = New System.Drawing.Size(140, 18)
        Me.L_7.TabIndex = 17
        Me.L_7.Text = ""
        '
        'L_CUR3
        '
        Me.L_CUR3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L_CUR3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUR3.Location = New System.Drawing.Point(632, 60)
        Me.L_CUR3.Name = "L_CUR3"
        Me.L_CUR3.Size = New System.Drawing.Size(60, 18)
        Me.L_CUR3.TabIndex = 18
        Me.L_CUR3.Text = ""
        '
        'Label8
        '
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(400, 84)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 18)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Remaining"
        '
        'L_8
        '
        Me.L_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.L_8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_8.Location = New System.Drawing.Point(486, 84)
        Me.L_8.Name = "L_8"
        Me.L_8.Size = New System.Drawing.Size(140, 18)
        Me.L_8.TabIndex = 20
        Me.L_8.Text = ""
        '
        'L_CUR4
        '
        Me.L_CUR4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L_CUR4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUR4.Location = New System.Drawing.Point(632, 84)
        Me.L_CUR4.Name = "L_CUR4"
        Me.L_CUR4.Size = New System.Drawing.Size(60, 18)
        Me.L_CUR4.TabIndex = 21
        Me.L_CUR4.Text = ""
        '
        'Label9
        '
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 139)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(95, 18)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Apply Date"
        '
        'D_DATE
        '
        Me.D_DATE.CustomFormat = "dd-MMM-yyyy"
        Me.D_DATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_DATE.Location = New System.Drawing.Point(110, 136)
        Me.D_DATE.Name = "D_DATE"
        Me.D_DATE.Size = New System.Drawing.Size(130, 23)
        Me.D_DATE.TabIndex = 23
        '
        'Label10
        '
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 168)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(95, 18)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Class"
        '
        'T_CLA
        '
        Me.T_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA.Location = New System.Drawing.Point(110, 165)
        Me.T_CLA.Name = "T_CLA"
        Me.T_CLA.Size = New System.Drawing.Size(110, 23)
        Me.T_CLA.TabIndex = 25
        '
        'B_CLA
        '
        Me.B_CLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CLA.Location = New System.Drawing.Point(220, 165)
        Me.B_CLA.Name = "B_CLA"
        Me.B_CLA.Size = New System.Drawing.Size(25, 23)
        Me.B_CLA.TabIndex = 26
        Me.B_CLA.Text = "..."
        Me.B_CLA.TabStop = False
        '
        'T_CLA_NAME
        '
        Me.T_CLA_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CLA_NAME.Location = New System.Drawing.Point(251, 165)
        Me.T_CLA_NAME.Name = "T_CLA_NAME"
        Me.T_CLA_NAME.Size = New System.Drawing.Size(441, 23)
        Me.T_CLA_NAME.TabIndex = 27
        Me.T_CLA_NAME.ReadOnly = True
        Me.T_CLA_NAME.TabStop = False
        '
        'Label11
        '
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(12, 197)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(95, 18)
        Me.Label11.TabIndex = 28
        Me.Label11.Text = "Payment Method"
        '
        'T_METH
        '
        Me.T_METH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_METH.Location = New System.Drawing.Point(110, 194)
        Me.T_METH.Name = "T_METH"
        Me.T_METH.Size = New System.Drawing.Size(110, 23)
        Me.T_METH.TabIndex = 29
        '
        'B_METH
        '
        Me.B_METH.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_METH.Location = New System.Drawing.Point(220, 194)
        Me.B_METH.Name = "B_METH"
        Me.B_METH.Size = New System.Drawing.Size(25, 23)
        Me.B_METH.TabIndex = 30
        Me.B_METH.Text = "..."
        Me.B_METH.TabStop = False
        '
        'Label12
        '
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label12.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(12, 226)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 18)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "Account"
        '
        'T_ACC
        '
        Me.T_ACC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC.Location = New System.Drawing.Point(110, 223)
        Me.T_ACC.Name = "T_ACC"
        Me.T_ACC.Size = New System.Drawing.Size(110, 23)
        Me.T_ACC.TabIndex = 32
        '
        'B_ACC
        '
        Me.B_ACC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_ACC.Location = New System.Drawing.Point(220, 223)
        Me.B_ACC.Name = "B_ACC"
        Me.B_ACC.Size = New System.Drawing.Size(25, 23)
        Me.B_ACC.TabIndex = 33
        Me.B_ACC.Text = "..."
        Me.B_ACC.TabStop = False
        '
        'T_ACC_NAME
        '
        Me.T_ACC_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ACC_NAME.Location = New System.Drawing.Point(251, 223)
        Me.T_ACC_NAME.Name = "T_ACC_NAME"
        Me.T_ACC_NAME.Size = New System.Drawing.Size(441, 23)
        Me.T_ACC_NAME.TabIndex = 34
        Me.T_ACC_NAME.ReadOnly = True
        Me.T_ACC_NAME.TabStop = False
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(526, 484)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(80, 24)
        Me.B_OK.TabIndex = 35
        Me.B_OK.Text = "&Apply"
        '
        'B_C
        '
        Me.B_C.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_C.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_C.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_C.Location = New System.Drawing.Point(612, 484)
        Me.B_C.Name = "B_C"
        Me.B_C.Size = New System.Drawing.Size(80, 24)
        Me.B_C.TabIndex = 36
        Me.B_C.Text = "&Cancel"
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
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ID, Me.COL_DATE, Me.COL_REF, Me.COL_AMT, Me.COL_BAL, Me.COL_APP})
        Me.DGV.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV.Location = New System.Drawing.Point(12, 258)
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersVisible = False
        Me.DGV.Size = New System.Drawing.Size(680, 220)
        Me.DGV.TabIndex = 37
        '
        'COL_ID
        '
        Me.COL_ID.HeaderText = "Entry No"
        Me.COL_ID.Name = "COL_ID"
        Me.COL_ID.ReadOnly = True
        Me.COL_ID.Width = 110
        '
        'COL_DATE
        '
        Me.COL_DATE.DefaultCellStyle.Format = "dd-MMM-yyyy"
        Me.COL_DATE.HeaderText = "Date"
        Me.COL_DATE.Name = "COL_DATE"
        Me.COL_DATE.ReadOnly = True
        Me.COL_DATE.Width = 100
        '
        'COL_REF
        '
        Me.COL_REF.HeaderText = "Reference"
        Me.COL_REF.Name = "COL_REF"
        Me.COL_REF.ReadOnly = True
        Me.COL_REF.Width = 130
        '
        'COL_AMT
        '
        Me.COL_AMT.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.COL_AMT.HeaderText = "Amount"
        Me.COL_AMT.Name = "COL_AMT"
        Me.COL_AMT.ReadOnly = True
        Me.COL_AMT.Width = 110
        '
        'COL_BAL
        '
        Me.COL_BAL.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.COL_BAL.HeaderText = "Balance"
        Me.COL_BAL.Name = "COL_BAL"
        Me.COL_BAL.ReadOnly = True
        Me.COL_BAL.Width = 110
        '
        'COL_APP
        '
        Me.COL_APP.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.COL_APP.HeaderText = "Apply"
        Me.COL_APP.Name = "COL_APP"
        Me.COL_APP.Width = 110
        '
        'APP_DOC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_C
        Me.ClientSize = New System.Drawing.Size(704, 520)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.B_C)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.T_ACC_NAME)
        Me.Controls.Add(Me.B_ACC)
        Me.Controls.Add(Me.T_ACC)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.B_METH)
        Me.Controls.Add(Me.T_METH)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.T_CLA_NAME)
        Me.Controls.Add(Me.B_CLA)
        Me.Controls.Add(Me.T_CLA)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.D_DATE)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.L_CUR4)
        Me.Controls.Add(Me.L_8)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.L_CUR3)
        Me.Controls.Add(Me.L_7)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.L_CUR2)
        Me.Controls.Add(Me.L_9)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.L_CUR1)
        Me.Controls.Add(Me.L_6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.L_5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.L_4)
        Me.Controls.Add(Me.L_VEN)
        Me.Controls.Add(Me.L_3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.L_2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.L_1)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "APP_DOC"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Apply"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents L_1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents L_2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents L_3 As System.Windows.Forms.Label
    Public WithEvents L_VEN As System.Windows.Forms.Label
    Public WithEvents L_4 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents L_5 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents L_6 As System.Windows.Forms.Label
    Public WithEvents L_CUR1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents L_9 As System.Windows.Forms.Label
    Public WithEvents L_CUR2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents L_7 As System.Windows.Forms.Label
    Public WithEvents L_CUR3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents L_8 As System.Windows.Forms.Label
    Public WithEvents L_CUR4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents D_DATE As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents T_CLA As System.Windows.Forms.TextBox
    Friend WithEvents B_CLA As System.Windows.Forms.Button
    Public WithEvents T_CLA_NAME As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents T_METH As System.Windows.Forms.TextBox
    Friend WithEvents B_METH As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents T_ACC As System.Windows.Forms.TextBox
    Friend WithEvents B_ACC As System.Windows.Forms.Button
    Public WithEvents T_ACC_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents B_C As System.Windows.Forms.Button
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DATE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_REF As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_AMT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_BAL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_APP As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
