<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FL_USER_PRO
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
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.TC = New System.Windows.Forms.TabControl()
        Me.TP1 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.T_SYS10 = New System.Windows.Forms.TextBox()
        Me.K_SYS10 = New System.Windows.Forms.CheckBox()
        Me.K_SYS9 = New System.Windows.Forms.CheckBox()
        Me.K_SYS8 = New System.Windows.Forms.CheckBox()
        Me.K_SYS7 = New System.Windows.Forms.CheckBox()
        Me.K_SYS6 = New System.Windows.Forms.CheckBox()
        Me.K_SYS5 = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.L_REM = New System.Windows.Forms.Label()
        Me.T_SYS4 = New System.Windows.Forms.TextBox()
        Me.T_SYS3 = New System.Windows.Forms.TextBox()
        Me.T_SYS2 = New System.Windows.Forms.TextBox()
        Me.T_SYS1 = New System.Windows.Forms.TextBox()
        Me.K_SYS2 = New System.Windows.Forms.CheckBox()
        Me.K_SYS4 = New System.Windows.Forms.CheckBox()
        Me.K_SYS3 = New System.Windows.Forms.CheckBox()
        Me.K_SYS1 = New System.Windows.Forms.CheckBox()
        Me.TP2 = New System.Windows.Forms.TabPage()
        Me.L_SYS5 = New System.Windows.Forms.Label()
        Me.C_SYS5 = New System.Windows.Forms.ComboBox()
        Me.L_SYS4 = New System.Windows.Forms.Label()
        Me.C_SYS4 = New System.Windows.Forms.ComboBox()
        Me.L_SYS3 = New System.Windows.Forms.Label()
        Me.C_SYS3 = New System.Windows.Forms.ComboBox()
        Me.L_SYS2 = New System.Windows.Forms.Label()
        Me.C_SYS2 = New System.Windows.Forms.ComboBox()
        Me.L_SYS1 = New System.Windows.Forms.Label()
        Me.C_SYS1 = New System.Windows.Forms.ComboBox()
        Me.MAIN.SuspendLayout()
        Me.TC.SuspendLayout()
        Me.TP1.SuspendLayout()
        Me.TP2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_SAVE, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.ShowItemToolTips = True
        Me.MAIN.Size = New System.Drawing.Size(844, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        Me.M_SAVE.ToolTipText = "Edit Profile Connection"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'TC
        '
        Me.TC.Controls.Add(Me.TP1)
        Me.TC.Controls.Add(Me.TP2)
        Me.TC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TC.Location = New System.Drawing.Point(0, 24)
        Me.TC.Name = "TC"
        Me.TC.SelectedIndex = 0
        Me.TC.Size = New System.Drawing.Size(844, 537)
        Me.TC.TabIndex = 1
        '
        'TP1
        '
        Me.TP1.BackColor = System.Drawing.SystemColors.Control
        Me.TP1.Controls.Add(Me.Label5)
        Me.TP1.Controls.Add(Me.T_SYS10)
        Me.TP1.Controls.Add(Me.K_SYS10)
        Me.TP1.Controls.Add(Me.K_SYS9)
        Me.TP1.Controls.Add(Me.K_SYS8)
        Me.TP1.Controls.Add(Me.K_SYS7)
        Me.TP1.Controls.Add(Me.K_SYS6)
        Me.TP1.Controls.Add(Me.K_SYS5)
        Me.TP1.Controls.Add(Me.Label4)
        Me.TP1.Controls.Add(Me.Label3)
        Me.TP1.Controls.Add(Me.Label2)
        Me.TP1.Controls.Add(Me.Label1)
        Me.TP1.Controls.Add(Me.L_REM)
        Me.TP1.Controls.Add(Me.T_SYS4)
        Me.TP1.Controls.Add(Me.T_SYS3)
        Me.TP1.Controls.Add(Me.T_SYS2)
        Me.TP1.Controls.Add(Me.T_SYS1)
        Me.TP1.Controls.Add(Me.K_SYS2)
        Me.TP1.Controls.Add(Me.K_SYS4)
        Me.TP1.Controls.Add(Me.K_SYS3)
        Me.TP1.Controls.Add(Me.K_SYS1)
        Me.TP1.Location = New System.Drawing.Point(4, 24)
        Me.TP1.Name = "TP1"
        Me.TP1.Padding = New System.Windows.Forms.Padding(3)
        Me.TP1.Size = New System.Drawing.Size(836, 509)
        Me.TP1.TabIndex = 1
        Me.TP1.Text = "Alert Setting"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(338, 301)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(200, 23)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "days before next payment date"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_SYS10
        '
        Me.T_SYS10.BackColor = System.Drawing.Color.White
        Me.T_SYS10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SYS10.Location = New System.Drawing.Point(272, 301)
        Me.T_SYS10.MaxLength = 100
        Me.T_SYS10.Name = "T_SYS10"
        Me.T_SYS10.Size = New System.Drawing.Size(60, 23)
        Me.T_SYS10.TabIndex = 19
        '
        'K_SYS10
        '
        Me.K_SYS10.AutoSize = True
        Me.K_SYS10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SYS10.Location = New System.Drawing.Point(20, 303)
        Me.K_SYS10.Name = "K_SYS10"
        Me.K_SYS10.Size = New System.Drawing.Size(206, 19)
        Me.K_SYS10.TabIndex = 18
        Me.K_SYS10.Text = "Payment schedule of sale invoices"
        Me.K_SYS10.UseVisualStyleBackColor = True
        '
        'K_SYS9
        '
        Me.K_SYS9.AutoSize = True
        Me.K_SYS9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SYS9.Location = New System.Drawing.Point(20, 275)
        Me.K_SYS9.Name = "K_SYS9"
        Me.K_SYS9.Size = New System.Drawing.Size(224, 19)
        Me.K_SYS9.TabIndex = 17
        Me.K_SYS9.Text = "Inventory falling below re-order point"
        Me.K_SYS9.UseVisualStyleBackColor = True
        '
        'K_SYS8
        '
        Me.K_SYS8.AutoSize = True
        Me.K_SYS8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SYS8.Location = New System.Drawing.Point(20, 246)
        Me.K_SYS8.Name = "K_SYS8"
        Me.K_SYS8.Size = New System.Drawing.Size(163, 19)
        Me.K_SYS8.TabIndex = 16
        Me.K_SYS8.Text = "New Invoice for Shipment"
        Me.K_SYS8.UseVisualStyleBackColor = True
        '
        'K_SYS7
        '
        Me.K_SYS7.AutoSize = True
        Me.K_SYS7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SYS7.Location = New System.Drawing.Point(20, 217)
        Me.K_SYS7.Name = "K_SYS7"
        Me.K_SYS7.Size = New System.Drawing.Size(112, 19)
        Me.K_SYS7.TabIndex = 15
        Me.K_SYS7.Text = "New Sales Order"
        Me.K_SYS7.UseVisualStyleBackColor = True
        '
        'K_SYS6
        '
        Me.K_SYS6.AutoSize = True
        Me.K_SYS6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SYS6.Location = New System.Drawing.Point(20, 188)
        Me.K_SYS6.Name = "K_SYS6"
        Me.K_SYS6.Size = New System.Drawing.Size(107, 19)
        Me.K_SYS6.TabIndex = 14
        Me.K_SYS6.Text = "New Quotation"
        Me.K_SYS6.UseVisualStyleBackColor = True
        '
        'K_SYS5
        '
        Me.K_SYS5.AutoSize = True
        Me.K_SYS5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SYS5.Location = New System.Drawing.Point(20, 159)
        Me.K_SYS5.Name = "K_SYS5"
        Me.K_SYS5.Size = New System.Drawing.Size(139, 19)
        Me.K_SYS5.TabIndex = 13
        Me.K_SYS5.Text = "New Purchases Order"
        Me.K_SYS5.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(338, 128)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(200, 23)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "days after due date"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(338, 99)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(200, 23)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "days after due date"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(338, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 23)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "days before due date"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(338, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 23)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "days before due date"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_REM
        '
        Me.L_REM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_REM.Location = New System.Drawing.Point(338, 15)
        Me.L_REM.Name = "L_REM"
        Me.L_REM.Size = New System.Drawing.Size(200, 23)
        Me.L_REM.TabIndex = 0
        Me.L_REM.Text = "Alert Setting for User:"
        Me.L_REM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_SYS4
        '
        Me.T_SYS4.BackColor = System.Drawing.Color.White
        Me.T_SYS4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SYS4.Location = New System.Drawing.Point(272, 128)
        Me.T_SYS4.MaxLength = 100
        Me.T_SYS4.Name = "T_SYS4"
        Me.T_SYS4.Size = New System.Drawing.Size(60, 23)
        Me.T_SYS4.TabIndex = 11
        '
        'T_SYS3
        '
        Me.T_SYS3.BackColor = System.Drawing.Color.White
        Me.T_SYS3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SYS3.Location = New System.Drawing.Point(272, 99)
        Me.T_SYS3.MaxLength = 100
        Me.T_SYS3.Name = "T_SYS3"
        Me.T_SYS3.Size = New System.Drawing.Size(60, 23)
        Me.T_SYS3.TabIndex = 8
        '
        'T_SYS2
        '
        Me.T_SYS2.BackColor = System.Drawing.Color.White
        Me.T_SYS2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SYS2.Location = New System.Drawing.Point(272, 70)
        Me.T_SYS2.MaxLength = 100
        Me.T_SYS2.Name = "T_SYS2"
        Me.T_SYS2.Size = New System.Drawing.Size(60, 23)
        Me.T_SYS2.TabIndex = 5
        '
        'T_SYS1
        '
        Me.T_SYS1.BackColor = System.Drawing.Color.White
        Me.T_SYS1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SYS1.Location = New System.Drawing.Point(272, 41)
        Me.T_SYS1.MaxLength = 100
        Me.T_SYS1.Name = "T_SYS1"
        Me.T_SYS1.Size = New System.Drawing.Size(60, 23)
        Me.T_SYS1.TabIndex = 2
        '
        'K_SYS2
        '
        Me.K_SYS2.AutoSize = True
        Me.K_SYS2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SYS2.Location = New System.Drawing.Point(20, 72)
        Me.K_SYS2.Name = "K_SYS2"
        Me.K_SYS2.Size = New System.Drawing.Size(220, 19)
        Me.K_SYS2.TabIndex = 4
        Me.K_SYS2.Text = "Almost due payment of sale invoices"
        Me.K_SYS2.UseVisualStyleBackColor = True
        '
        'K_SYS4
        '
        Me.K_SYS4.AutoSize = True
        Me.K_SYS4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SYS4.Location = New System.Drawing.Point(20, 130)
        Me.K_SYS4.Name = "K_SYS4"
        Me.K_SYS4.Size = New System.Drawing.Size(140, 19)
        Me.K_SYS4.TabIndex = 10
        Me.K_SYS4.Text = "Overdue sale invoices"
        Me.K_SYS4.UseVisualStyleBackColor = True
        '
        'K_SYS3
        '
        Me.K_SYS3.AutoSize = True
        Me.K_SYS3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SYS3.Location = New System.Drawing.Point(20, 101)
        Me.K_SYS3.Name = "K_SYS3"
        Me.K_SYS3.Size = New System.Drawing.Size(168, 19)
        Me.K_SYS3.TabIndex = 7
        Me.K_SYS3.Text = "Overdue purchase invoices"
        Me.K_SYS3.UseVisualStyleBackColor = True
        '
        'K_SYS1
        '
        Me.K_SYS1.AutoSize = True
        Me.K_SYS1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SYS1.Location = New System.Drawing.Point(20, 43)
        Me.K_SYS1.Name = "K_SYS1"
        Me.K_SYS1.Size = New System.Drawing.Size(243, 19)
        Me.K_SYS1.TabIndex = 1
        Me.K_SYS1.Text = "Almost due payment of purchase invoice"
        Me.K_SYS1.UseVisualStyleBackColor = True
        '
        'TP2
        '
        Me.TP2.BackColor = System.Drawing.SystemColors.Control
        Me.TP2.Controls.Add(Me.L_SYS5)
        Me.TP2.Controls.Add(Me.C_SYS5)
        Me.TP2.Controls.Add(Me.L_SYS4)
        Me.TP2.Controls.Add(Me.C_SYS4)
        Me.TP2.Controls.Add(Me.L_SYS3)
        Me.TP2.Controls.Add(Me.C_SYS3)
        Me.TP2.Controls.Add(Me.L_SYS2)
        Me.TP2.Controls.Add(Me.C_SYS2)
        Me.TP2.Controls.Add(Me.L_SYS1)
        Me.TP2.Controls.Add(Me.C_SYS1)
        Me.TP2.Location = New System.Drawing.Point(4, 24)
        Me.TP2.Name = "TP2"
        Me.TP2.Padding = New System.Windows.Forms.Padding(3)
        Me.TP2.Size = New System.Drawing.Size(836, 509)
        Me.TP2.TabIndex = 2
        Me.TP2.Text = "Default Number Prefix"
        '
        'L_SYS5
        '
        Me.L_SYS5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_SYS5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SYS5.Location = New System.Drawing.Point(12, 128)
        Me.L_SYS5.Name = "L_SYS5"
        Me.L_SYS5.Size = New System.Drawing.Size(120, 23)
        Me.L_SYS5.TabIndex = 8
        Me.L_SYS5.Text = "Item"
        Me.L_SYS5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_SYS5
        '
        Me.C_SYS5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_SYS5.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_SYS5.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_SYS5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_SYS5.FormattingEnabled = True
        Me.C_SYS5.Location = New System.Drawing.Point(138, 128)
        Me.C_SYS5.Name = "C_SYS5"
        Me.C_SYS5.Size = New System.Drawing.Size(200, 23)
        Me.C_SYS5.TabIndex = 9
        '
        'L_SYS4
        '
        Me.L_SYS4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_SYS4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SYS4.Location = New System.Drawing.Point(12, 99)
        Me.L_SYS4.Name = "L_SYS4"
        Me.L_SYS4.Size = New System.Drawing.Size(120, 23)
        Me.L_SYS4.TabIndex = 6
        Me.L_SYS4.Text = "Journal Entry"
        Me.L_SYS4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_SYS4
        '
        Me.C_SYS4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_SYS4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_SYS4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_SYS4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_SYS4.FormattingEnabled = True
        Me.C_SYS4.Location = New System.Drawing.Point(138, 99)
        Me.C_SYS4.Name = "C_SYS4"
        Me.C_SYS4.Size = New System.Drawing.Size(200, 23)
        Me.C_SYS4.TabIndex = 7
        '
        'L_SYS3
        '
        Me.L_SYS3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_SYS3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SYS3.Location = New System.Drawing.Point(12, 70)
        Me.L_SYS3.Name = "L_SYS3"
        Me.L_SYS3.Size = New System.Drawing.Size(120, 23)
        Me.L_SYS3.TabIndex = 4
        Me.L_SYS3.Text = "Receive Payment"
        Me.L_SYS3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_SYS3
        '
        Me.C_SYS3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_SYS3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_SYS3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_SYS3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_SYS3.FormattingEnabled = True
        Me.C_SYS3.Location = New System.Drawing.Point(138, 70)
        Me.C_SYS3.Name = "C_SYS3"
        Me.C_SYS3.Size = New System.Drawing.Size(200, 23)
        Me.C_SYS3.TabIndex = 5
        '
        'L_SYS2
        '
        Me.L_SYS2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_SYS2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SYS2.Location = New System.Drawing.Point(12, 41)
        Me.L_SYS2.Name = "L_SYS2"
        Me.L_SYS2.Size = New System.Drawing.Size(120, 23)
        Me.L_SYS2.TabIndex = 2
        Me.L_SYS2.Text = "Sales Invoice"
        Me.L_SYS2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_SYS2
        '
        Me.C_SYS2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_SYS2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_SYS2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_SYS2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_SYS2.FormattingEnabled = True
        Me.C_SYS2.Location = New System.Drawing.Point(138, 41)
        Me.C_SYS2.Name = "C_SYS2"
        Me.C_SYS2.Size = New System.Drawing.Size(200, 23)
        Me.C_SYS2.TabIndex = 3
        '
        'L_SYS1
        '
        Me.L_SYS1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_SYS1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SYS1.Location = New System.Drawing.Point(12, 12)
        Me.L_SYS1.Name = "L_SYS1"
        Me.L_SYS1.Size = New System.Drawing.Size(120, 23)
        Me.L_SYS1.TabIndex = 0
        Me.L_SYS1.Text = "Make Payment"
        Me.L_SYS1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_SYS1
        '
        Me.C_SYS1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_SYS1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_SYS1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_SYS1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_SYS1.FormattingEnabled = True
        Me.C_SYS1.Location = New System.Drawing.Point(138, 12)
        Me.C_SYS1.Name = "C_SYS1"
        Me.C_SYS1.Size = New System.Drawing.Size(200, 23)
        Me.C_SYS1.TabIndex = 1
        '
        'FL_USER_PRO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 561)
        Me.Controls.Add(Me.TC)
        Me.Controls.Add(Me.MAIN)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FL_USER_PRO"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "FL_USER_PRO"
        Me.Text = "Profile"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.TC.ResumeLayout(False)
        Me.TP1.ResumeLayout(False)
        Me.TP1.PerformLayout()
        Me.TP2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TC As System.Windows.Forms.TabControl
    Friend WithEvents TP1 As System.Windows.Forms.TabPage
    Friend WithEvents TP2 As System.Windows.Forms.TabPage
    Friend WithEvents K_SYS1 As System.Windows.Forms.CheckBox
    Friend WithEvents K_SYS2 As System.Windows.Forms.CheckBox
    Friend WithEvents K_SYS4 As System.Windows.Forms.CheckBox
    Friend WithEvents K_SYS3 As System.Windows.Forms.CheckBox
    Friend WithEvents T_SYS1 As System.Windows.Forms.TextBox
    Friend WithEvents T_SYS4 As System.Windows.Forms.TextBox
    Friend WithEvents T_SYS3 As System.Windows.Forms.TextBox
    Friend WithEvents T_SYS2 As System.Windows.Forms.TextBox
    Friend WithEvents L_REM As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents K_SYS8 As System.Windows.Forms.CheckBox
    Friend WithEvents K_SYS7 As System.Windows.Forms.CheckBox
    Friend WithEvents K_SYS6 As System.Windows.Forms.CheckBox
    Friend WithEvents K_SYS5 As System.Windows.Forms.CheckBox
    Friend WithEvents K_SYS9 As System.Windows.Forms.CheckBox
    Friend WithEvents L_SYS1 As System.Windows.Forms.Label
    Friend WithEvents C_SYS1 As System.Windows.Forms.ComboBox
    Friend WithEvents L_SYS3 As System.Windows.Forms.Label
    Friend WithEvents C_SYS3 As System.Windows.Forms.ComboBox
    Friend WithEvents L_SYS2 As System.Windows.Forms.Label
    Friend WithEvents C_SYS2 As System.Windows.Forms.ComboBox
    Friend WithEvents L_SYS4 As System.Windows.Forms.Label
    Friend WithEvents C_SYS4 As System.Windows.Forms.ComboBox
    Friend WithEvents L_SYS5 As System.Windows.Forms.Label
    Friend WithEvents C_SYS5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents T_SYS10 As System.Windows.Forms.TextBox
    Friend WithEvents K_SYS10 As System.Windows.Forms.CheckBox
End Class
