<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GL_JE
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
        Me.M_ACTION = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ACTION_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.B_ID = New System.Windows.Forms.Button()
        Me.B_F = New System.Windows.Forms.Button()
        Me.B_P = New System.Windows.Forms.Button()
        Me.B_N = New System.Windows.Forms.Button()
        Me.B_L = New System.Windows.Forms.Button()
        Me.L_STATUS = New System.Windows.Forms.Label()
        Me.L_DATE = New System.Windows.Forms.Label()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.L_REF = New System.Windows.Forms.Label()
        Me.T_REF = New System.Windows.Forms.TextBox()
        Me.L_DESC = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.L_SOURCE = New System.Windows.Forms.Label()
        Me.L_MOD = New System.Windows.Forms.Label()
        Me.L_DOC = New System.Windows.Forms.Label()
        Me.L_CUR = New System.Windows.Forms.Label()
        Me.L_JID = New System.Windows.Forms.Label()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.C_ACC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_ACC_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_DESC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_DEBIT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_CREDIT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_CLA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.L_TOTAL = New System.Windows.Forms.Label()
        Me.T_DEBIT = New System.Windows.Forms.TextBox()
        Me.T_CREDIT = New System.Windows.Forms.TextBox()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_PRINT, Me.M_ACTION, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(784, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_NEW
        '
        Me.M_NEW.Name = "M_NEW"
        Me.M_NEW.Size = New System.Drawing.Size(43, 20)
        Me.M_NEW.Text = "&New"
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.Size = New System.Drawing.Size(43, 20)
        Me.M_SAVE.Tag = ""
        Me.M_SAVE.Text = "&Save"
        '
        'M_DELETE
        '
        Me.M_DELETE.Name = "M_DELETE"
        Me.M_DELETE.Size = New System.Drawing.Size(52, 20)
        Me.M_DELETE.Text = "&Delete"
        '
        'M_PRINT
        '
        Me.M_PRINT.Name = "M_PRINT"
        Me.M_PRINT.Size = New System.Drawing.Size(44, 20)
        Me.M_PRINT.Text = "&Print"
        '
        'M_ACTION
        '
        Me.M_ACTION.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_ACTION_1})
        Me.M_ACTION.Name = "M_ACTION"
        Me.M_ACTION.Size = New System.Drawing.Size(54, 20)
        Me.M_ACTION.Text = "&Action"
        '
        'M_ACTION_1
        '
        Me.M_ACTION_1.Name = "M_ACTION_1"
        Me.M_ACTION_1.Size = New System.Drawing.Size(180, 22)
        Me.M_ACTION_1.Tag = "POST"
        Me.M_ACTION_1.Text = "Post"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.Size = New System.Drawing.Size(48, 20)
        Me.M_CLOSE.Text = "&Close"
        '
        'L_ID
        '
        Me.L_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID.Location = New System.Drawing.Point(12, 38)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(80, 15)
        Me.L_ID.TabIndex = 1
        Me.L_ID.Text = "Entry No"
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(100, 35)
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(150, 23)
        Me.T_ID.TabIndex = 2
        '
        'B_ID
        '
        Me.B_ID.Location = New System.Drawing.Point(252, 35)
        Me.B_ID.Name = "B_ID"
        Me.B_ID.Size = New System.Drawing.Size(26, 23)
        Me.B_ID.TabIndex = 3
        Me.B_ID.TabStop = False
        Me.B_ID.Text = "..."
        '
        'B_F
        '
        Me.B_F.Location = New System.Drawing.Point(290, 35)
        Me.B_F.Name = "B_F"
        Me.B_F.Size = New System.Drawing.Size(30, 23)
        Me.B_F.TabIndex = 4
        Me.B_F.TabStop = False
        Me.B_F.Text = "|<"
        '
        'B_P
        '
        Me.B_P.Location = New System.Drawing.Point(320, 35)
        Me.B_P.Name = "B_P"
        Me.B_P.Size = New System.Drawing.Size(30, 23)
        Me.B_P.TabIndex = 5
        Me.B_P.TabStop = False
        Me.B_P.Text = "<"
        '
        'B_N
        '
        Me.B_N.Location = New System.Drawing.Point(350, 35)
        Me.B_N.Name = "B_N"
        Me.B_N.Size = New System.Drawing.Size(30, 23)
        Me.B_N.TabIndex = 6
        Me.B_N.TabStop = False
        Me.B_N.Text = ">"
        '
        'B_L
        '
        Me.B_L.Location = New System.Drawing.Point(380, 35)
        Me.B_L.Name = "B_L"
        Me.B_L.Size = New System.Drawing.Size(30, 23)
        Me.B_L.TabIndex = 7
        Me.B_L.TabStop = False
        Me.B_L.Text = ">|"
        '
        'L_STATUS
        '
        Me.L_STATUS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_STATUS.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_STATUS.ForeColor = System.Drawing.Color.Firebrick
        Me.L_STATUS.Location = New System.Drawing.Point(612, 34)
        Me.L_STATUS.Name = "L_STATUS"
        Me.L_STATUS.Size = New System.Drawing.Size(160, 23)
        Me.L_STATUS.TabIndex = 8
        Me.L_STATUS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_DATE
        '
        Me.L_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DATE.Location = New System.Drawing.Point(12, 67)
        Me.L_DATE.Name = "L_DATE"
        Me.L_DATE.Size = New System.Drawing.Size(80, 15)
        Me.L_DATE.TabIndex = 9
        Me.L_DATE.Text = "Date"
        '
        'D_DATE
        '
        Me.D_DATE.CustomFormat = "dd-MMM-yyyy"
        Me.D_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_DATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DATE.Location = New System.Drawing.Point(100, 64)
        Me.D_DATE.Name = "D_DATE"
        Me.D_DATE.Size = New System.Drawing.Size(150, 23)
        Me.D_DATE.TabIndex = 10
        '
        'L_REF
        '
        Me.L_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_REF.Location = New System.Drawing.Point(290, 67)
        Me.L_REF.Name = "L_REF"
        Me.L_REF.Size = New System.Drawing.Size(70, 15)
        Me.L_REF.TabIndex = 11
        Me.L_REF.Text = "Reference"
        '
        'T_REF
        '
        Me.T_REF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_REF.Location = New System.Drawing.Point(366, 64)
        Me.T_REF.MaxLength = 255
        Me.T_REF.Name = "T_REF"
        Me.T_REF.Size = New System.Drawing.Size(200, 23)
        Me.T_REF.TabIndex = 12
        '
        'L_DESC
        '
        Me.L_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DESC.Location = New System.Drawing.Point(12, 96)
        Me.L_DESC.Name = "L_DESC"
        Me.L_DESC.Size = New System.Drawing.Size(80, 15)
        Me.L_DESC.TabIndex = 13
        Me.L_DESC.Text = "Memo"
        '
        'T_DESC
        '
        Me.T_DESC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC.Location = New System.Drawing.Point(100, 93)
        Me.T_DESC.MaxLength = 2000
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.Size = New System.Drawing.Size(672, 23)
        Me.T_DESC.TabIndex = 14
        '
        'L_SOURCE
        '
        Me.L_SOURCE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SOURCE.Location = New System.Drawing.Point(12, 125)
        Me.L_SOURCE.Name = "L_SOURCE"
        Me.L_SOURCE.Size = New System.Drawing.Size(80, 15)
        Me.L_SOURCE.TabIndex = 15
        Me.L_SOURCE.Text = "Source"
        '
        'L_MOD
        '
        Me.L_MOD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_MOD.Location = New System.Drawing.Point(100, 125)
        Me.L_MOD.Name = "L_MOD"
        Me.L_MOD.Size = New System.Drawing.Size(80, 15)
        Me.L_MOD.TabIndex = 16
        '
        'L_DOC
        '
        Me.L_DOC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DOC.Location = New System.Drawing.Point(186, 125)
        Me.L_DOC.Name = "L_DOC"
        Me.L_DOC.Size = New System.Drawing.Size(200, 15)
        Me.L_DOC.TabIndex = 17
        '
        'L_CUR
        '
        Me.L_CUR.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_CUR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUR.Location = New System.Drawing.Point(672, 125)
        Me.L_CUR.Name = "L_CUR"
        Me.L_CUR.Size = New System.Drawing.Size(100, 15)
        Me.L_CUR.TabIndex = 18
        Me.L_CUR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_JID
        '
        Me.L_JID.Location = New System.Drawing.Point(400, 125)
        Me.L_JID.Name = "L_JID"
        Me.L_JID.Size = New System.Drawing.Size(50, 15)
        Me.L_JID.TabIndex = 19
        Me.L_JID.Visible = False
        '
        'DGV
        '
        Me.DGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.C_ACC, Me.C_ACC_NAME, Me.C_DESC, Me.C_DEBIT, Me.C_CREDIT, Me.C_CLA})
        Me.DGV.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV.IsAllowUserToDeleteCells = True
        Me.DGV.IsDisplayRowNumber = True
        Me.DGV.IsNumberDoubleFormatIndex = New String() {"N2", "N2"}
        Me.DGV.IsNumberDoubleIndex = New Integer() {3, 4}
        Me.DGV.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV.Location = New System.Drawing.Point(12, 148)
        Me.DGV.Name = "DGV"
        Me.DGV.ShowButtonIndex = New Integer() {0, 5}
        Me.DGV.Size = New System.Drawing.Size(760, 300)
        Me.DGV.TabIndex = 20
        '
        'C_ACC
        '
        Me.C_ACC.HeaderText = "Account Id"
        Me.C_ACC.Name = "Account Id"
        Me.C_ACC.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.C_ACC.Width = 110
        '
        'C_ACC_NAME
        '
        Me.C_ACC_NAME.HeaderText = "Account Name"
        Me.C_ACC_NAME.Name = "Account Name"
        Me.C_ACC_NAME.ReadOnly = True
        Me.C_ACC_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.C_ACC_NAME.Width = 170
        '
        'C_DESC
        '
        Me.C_DESC.HeaderText = "Description"
        Me.C_DESC.Name = "Description"
        Me.C_DESC.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.C_DESC.Width = 190
        '
        'C_DEBIT
        '
        Me.C_DEBIT.HeaderText = "Debit"
        Me.C_DEBIT.Name = "Debit"
        Me.C_DEBIT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'C_CREDIT
        '
        Me.C_CREDIT.HeaderText = "Credit"
        Me.C_CREDIT.Name = "Credit"
        Me.C_CREDIT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'C_CLA
        '
        Me.C_CLA.HeaderText = "Class Id"
        Me.C_CLA.Name = "Class Id"
        Me.C_CLA.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.C_CLA.Width = 90
        '
        'L_TOTAL
        '
        Me.L_TOTAL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_TOTAL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TOTAL.Location = New System.Drawing.Point(460, 457)
        Me.L_TOTAL.Name = "L_TOTAL"
        Me.L_TOTAL.Size = New System.Drawing.Size(60, 15)
        Me.L_TOTAL.TabIndex = 21
        Me.L_TOTAL.Text = "Total"
        '
        'T_DEBIT
        '
        Me.T_DEBIT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_DEBIT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DEBIT.Location = New System.Drawing.Point(526, 454)
        Me.T_DEBIT.Name = "T_DEBIT"
        Me.T_DEBIT.ReadOnly = True
        Me.T_DEBIT.Size = New System.Drawing.Size(120, 23)
        Me.T_DEBIT.TabIndex = 22
        Me.T_DEBIT.TabStop = False
        Me.T_DEBIT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'T_CREDIT
        '
        Me.T_CREDIT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_CREDIT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CREDIT.Location = New System.Drawing.Point(652, 454)
        Me.T_CREDIT.Name = "T_CREDIT"
        Me.T_CREDIT.ReadOnly = True
        Me.T_CREDIT.Size = New System.Drawing.Size(120, 23)
        Me.T_CREDIT.TabIndex = 23
        Me.T_CREDIT.TabStop = False
        Me.T_CREDIT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GL_JE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 489)
        Me.Controls.Add(Me.T_CREDIT)
        Me.Controls.Add(Me.T_DEBIT)
        Me.Controls.Add(Me.L_TOTAL)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.L_JID)
        Me.Controls.Add(Me.L_CUR)
        Me.Controls.Add(Me.L_DOC)
        Me.Controls.Add(Me.L_MOD)
        Me.Controls.Add(Me.L_SOURCE)
        Me.Controls.Add(Me.T_DESC)
        Me.Controls.Add(Me.L_DESC)
        Me.Controls.Add(Me.T_REF)
        Me.Controls.Add(Me.L_REF)
        Me.Controls.Add(Me.D_DATE)
        Me.Controls.Add(Me.L_DATE)
        Me.Controls.Add(Me.L_STATUS)
        Me.Controls.Add(Me.B_L)
        Me.Controls.Add(Me.B_N)
        Me.Controls.Add(Me.B_P)
        Me.Controls.Add(Me.B_F)
        Me.Controls.Add(Me.B_ID)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.MAIN)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "GL_JE"
        Me.Text = "Journal Entry"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents MAIN As System.Windows.Forms.MenuStrip
    Public WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_PRINT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_ACTION As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_ACTION_1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Public WithEvents T_ID As System.Windows.Forms.TextBox
    Public WithEvents B_ID As System.Windows.Forms.Button
    Public WithEvents B_F As System.Windows.Forms.Button
    Public WithEvents B_P As System.Windows.Forms.Button
    Public WithEvents B_N As System.Windows.Forms.Button
    Public WithEvents B_L As System.Windows.Forms.Button
    Public WithEvents L_STATUS As System.Windows.Forms.Label
    Friend WithEvents L_DATE As System.Windows.Forms.Label
    Public WithEvents D_DATE As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_REF As System.Windows.Forms.Label
    Public WithEvents T_REF As System.Windows.Forms.TextBox
    Friend WithEvents L_DESC As System.Windows.Forms.Label
    Public WithEvents T_DESC As System.Windows.Forms.TextBox
    Friend WithEvents L_SOURCE As System.Windows.Forms.Label
    Public WithEvents L_MOD As System.Windows.Forms.Label
    Public WithEvents L_DOC As System.Windows.Forms.Label
    Public WithEvents L_CUR As System.Windows.Forms.Label
    Public WithEvents L_JID As System.Windows.Forms.Label
    Public WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents C_ACC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_ACC_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_DESC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_DEBIT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_CREDIT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C_CLA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents L_TOTAL As System.Windows.Forms.Label
    Public WithEvents T_DEBIT As System.Windows.Forms.TextBox
    Public WithEvents T_CREDIT As System.Windows.Forms.TextBox
End Class
