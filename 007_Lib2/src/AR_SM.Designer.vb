<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AR_SM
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
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_PRINT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.B_F = New System.Windows.Forms.Button()
        Me.B_P = New System.Windows.Forms.Button()
        Me.B_N = New System.Windows.Forms.Button()
        Me.B_L = New System.Windows.Forms.Button()
        Me.L_TYPE = New System.Windows.Forms.Label()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.L_CUS = New System.Windows.Forms.Label()
        Me.T_CUS = New System.Windows.Forms.TextBox()
        Me.T_CUS_NAME = New System.Windows.Forms.TextBox()
        Me.L_DATE = New System.Windows.Forms.Label()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.L_REF = New System.Windows.Forms.Label()
        Me.T_REF = New System.Windows.Forms.TextBox()
        Me.L_REM = New System.Windows.Forms.Label()
        Me.T_REM = New System.Windows.Forms.TextBox()
        Me.L_STATUS = New System.Windows.Forms.Label()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_DOC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_LINE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ITEM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DESC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_UOM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ORD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_PREV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_QTY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_PRINT, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(968, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_NEW
        '
        Me.M_NEW.Name = "M_NEW"
        Me.M_NEW.Size = New System.Drawing.Size(50, 20)
        Me.M_NEW.Text = "New"
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.Size = New System.Drawing.Size(50, 20)
        Me.M_SAVE.Text = "Save"
        '
        'M_DELETE
        '
        Me.M_DELETE.Name = "M_DELETE"
        Me.M_DELETE.Size = New System.Drawing.Size(50, 20)
        Me.M_DELETE.Text = "Delete"
        '
        'M_PRINT
        '
        Me.M_PRINT.Name = "M_PRINT"
        Me.M_PRINT.Size = New System.Drawing.Size(50, 20)
        Me.M_PRINT.Text = "Print"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.Size = New System.Drawing.Size(50, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'L_ID
        '
        Me.L_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID.Location = New System.Drawing.Point(12, 34)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(90, 23)
        Me.L_ID.Text = "Shipment No"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(108, 34)
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(160, 23)
        '
        'B_F
        '
        Me.B_F.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_F.Location = New System.Drawing.Point(274, 34)
        Me.B_F.Name = "B_F"
        Me.B_F.Size = New System.Drawing.Size(30, 23)
        Me.B_F.Text = "|<"
        Me.B_F.UseVisualStyleBackColor = True
        '
        'B_P
        '
        Me.B_P.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_P.Location = New System.Drawing.Point(306, 34)
        Me.B_P.Name = "B_P"
        Me.B_P.Size = New System.Drawing.Size(30, 23)
        Me.B_P.Text = "<"
        Me.B_P.UseVisualStyleBackColor = True
        '
        'B_N
        '
        Me.B_N.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_N.Location = New System.Drawing.Point(338, 34)
        Me.B_N.Name = "B_N"
        Me.B_N.Size = New System.Drawing.Size(30, 23)
        Me.B_N.Text = ">"
        Me.B_N.UseVisualStyleBackColor = True
        '
        'B_L
        '
        Me.B_L.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_L.Location = New System.Drawing.Point(370, 34)
        Me.B_L.Name = "B_L"
        Me.B_L.Size = New System.Drawing.Size(30, 23)
        Me.B_L.Text = ">|"
        Me.B_L.UseVisualStyleBackColor = True
        '
        'L_TYPE
        '
        Me.L_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TYPE.Location = New System.Drawing.Point(12, 63)
        Me.L_TYPE.Name = "L_TYPE"
        Me.L_TYPE.Size = New System.Drawing.Size(90, 23)
        Me.L_TYPE.Text = "Document Type"
        Me.L_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_TYPE
        '
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_TYPE.Enabled = False
        Me.C_TYPE.FormattingEnabled = True
        Me.C_TYPE.Items.AddRange(New Object() {"AR-IN", "AR-RET", "AR-CN"})
        Me.C_TYPE.Location = New System.Drawing.Point(108, 63)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(160, 23)
        '
        'L_CUS
        '
        Me.L_CUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUS.Location = New System.Drawing.Point(12, 92)
        Me.L_CUS.Name = "L_CUS"
        Me.L_CUS.Size = New System.Drawing.Size(90, 23)
        Me.L_CUS.Text = "Customer"
        Me.L_CUS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CUS
        '
        Me.T_CUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS.Location = New System.Drawing.Point(108, 92)
        Me.T_CUS.Name = "T_CUS"
        Me.T_CUS.Size = New System.Drawing.Size(160, 23)
        Me.T_CUS.ReadOnly = True
        Me.T_CUS.TabStop = False
        '
        'T_CUS_NAME
        '
        Me.T_CUS_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUS_NAME.Location = New System.Drawing.Point(274, 92)
        Me.T_CUS_NAME.Name = "T_CUS_NAME"
        Me.T_CUS_NAME.Size = New System.Drawing.Size(280, 23)
        Me.T_CUS_NAME.ReadOnly = True
        Me.T_CUS_NAME.TabStop = False
        '
        'L_DATE
        '
        Me.L_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DATE.Location = New System.Drawing.Point(580, 34)
        Me.L_DATE.Name = "L_DATE"
        Me.L_DATE.Size = New System.Drawing.Size(80, 23)
        Me.L_DATE.Text = "Date"
        Me.L_DATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'D_DATE
        '
        Me.D_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_DATE.CustomFormat = "dd-MMM-yyyy"
        Me.D_DATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DATE.Location = New System.Drawing.Point(666, 34)
        Me.D_DATE.Name = "D_DATE"
        Me.D_DATE.Size = New System.Drawing.Size(160, 23)
        '
        'L_REF
        '
        Me.L_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_REF.Location = New System.Drawing.Point(580, 63)
        Me.L_REF.Name = "L_REF"
        Me.L_REF.Size = New System.Drawing.Size(80, 23)
        Me.L_REF.Text = "Reference"
        Me.L_REF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_REF
        '
        Me.T_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REF.Location = New System.Drawing.Point(666, 63)
        Me.T_REF.Name = "T_REF"
        Me.T_REF.Size = New System.Drawing.Size(160, 23)
        '
        'L_REM
        '
        Me.L_REM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_REM.Location = New System.Drawing.Point(580, 92)
        Me.L_REM.Name = "L_REM"
        Me.L_REM.Size = New System.Drawing.Size(80, 23)
        Me.L_REM.Text = "Remark"
        Me.L_REM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_REM
        '
        Me.T_REM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REM.Location = New System.Drawing.Point(666, 92)
        Me.T_REM.Name = "T_REM"
        Me.T_REM.Size = New System.Drawing.Size(290, 23)
        '
        'L_STATUS
        '
        Me.L_STATUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_STATUS.Location = New System.Drawing.Point(832, 34)
        Me.L_STATUS.Name = "L_STATUS"
        Me.L_STATUS.Size = New System.Drawing.Size(124, 23)
        Me.L_STATUS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_DOC, Me.COL_LINE, Me.COL_ITEM, Me.COL_DESC, Me.COL_UOM, Me.COL_ORD, Me.COL_PREV, Me.COL_QTY})
        Me.DGV.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV.Location = New System.Drawing.Point(12, 125)
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersVisible = False
        Me.DGV.Size = New System.Drawing.Size(944, 420)
        '
        'COL_DOC
        '
        Me.COL_DOC.HeaderText = "Document No"
        Me.COL_DOC.Name = "COL_DOC"
        Me.COL_DOC.ReadOnly = True
        Me.COL_DOC.Width = 100
        '
        'COL_LINE
        '
        Me.COL_LINE.HeaderText = "Line"
        Me.COL_LINE.Name = "COL_LINE"
        Me.COL_LINE.ReadOnly = True
        Me.COL_LINE.Width = 50
        '
        'COL_ITEM
        '
        Me.COL_ITEM.HeaderText = "Item Id"
        Me.COL_ITEM.Name = "COL_ITEM"
        Me.COL_ITEM.ReadOnly = True
        Me.COL_ITEM.Width = 110
        '
        'COL_DESC
        '
        Me.COL_DESC.HeaderText = "Description"
        Me.COL_DESC.Name = "COL_DESC"
        Me.COL_DESC.ReadOnly = True
        Me.COL_DESC.Width = 250
        '
        'COL_UOM
        '
        Me.COL_UOM.HeaderText = "Uom Id"
        Me.COL_UOM.Name = "COL_UOM"
        Me.COL_UOM.ReadOnly = True
        Me.COL_UOM.Width = 70
        '
        'COL_ORD
        '
        Me.COL_ORD.HeaderText = "Qty Ordered"
        Me.COL_ORD.Name = "COL_ORD"
        Me.COL_ORD.ReadOnly = True
        Me.COL_ORD.Width = 100
        '
        'COL_PREV
        '
        Me.COL_PREV.HeaderText = "Qty Shipped"
        Me.COL_PREV.Name = "COL_PREV"
        Me.COL_PREV.ReadOnly = True
        Me.COL_PREV.Width = 100
        '
        'COL_QTY
        '
        Me.COL_QTY.HeaderText = "Qty To Ship"
        Me.COL_QTY.Name = "COL_QTY"
        Me.COL_QTY.ReadOnly = False
        Me.COL_QTY.Width = 100
        '
        'AR_SM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(968, 557)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.L_STATUS)
        Me.Controls.Add(Me.T_REM)
        Me.Controls.Add(Me.L_REM)
        Me.Controls.Add(Me.T_REF)
        Me.Controls.Add(Me.L_REF)
        Me.Controls.Add(Me.D_DATE)
        Me.Controls.Add(Me.L_DATE)
        Me.Controls.Add(Me.T_CUS_NAME)
        Me.Controls.Add(Me.T_CUS)
        Me.Controls.Add(Me.L_CUS)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.L_TYPE)
        Me.Controls.Add(Me.B_L)
        Me.Controls.Add(Me.B_N)
        Me.Controls.Add(Me.B_P)
        Me.Controls.Add(Me.B_F)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.MAIN)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "AR_SM"
        Me.Text = "Shipment"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_PRINT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Friend WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents B_F As System.Windows.Forms.Button
    Friend WithEvents B_P As System.Windows.Forms.Button
    Friend WithEvents B_N As System.Windows.Forms.Button
    Friend WithEvents B_L As System.Windows.Forms.Button
    Friend WithEvents L_TYPE As System.Windows.Forms.Label
    Friend WithEvents C_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents L_CUS As System.Windows.Forms.Label
    Friend WithEvents T_CUS As System.Windows.Forms.TextBox
    Friend WithEvents T_CUS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_DATE As System.Windows.Forms.Label
    Friend WithEvents D_DATE As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_REF As System.Windows.Forms.Label
    Friend WithEvents T_REF As System.Windows.Forms.TextBox
    Friend WithEvents L_REM As System.Windows.Forms.Label
    Friend WithEvents T_REM As System.Windows.Forms.TextBox
    Friend WithEvents L_STATUS As System.Windows.Forms.Label
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_DOC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_LINE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ITEM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DESC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_UOM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ORD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_PREV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_QTY As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
