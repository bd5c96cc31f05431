<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_COM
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
        Me.components = New System.ComponentModel.Container()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_NAME_1 = New System.Windows.Forms.Label()
        Me.T_NAME_1 = New System.Windows.Forms.TextBox()
        Me.T_NAME_2 = New System.Windows.Forms.TextBox()
        Me.L_NAME_2 = New System.Windows.Forms.Label()
        Me.T_TEL = New System.Windows.Forms.TextBox()
        Me.L_TEL = New System.Windows.Forms.Label()
        Me.T_FAX = New System.Windows.Forms.TextBox()
        Me.L_FAX = New System.Windows.Forms.Label()
        Me.T_EMAIL = New System.Windows.Forms.TextBox()
        Me.L_EMAIL = New System.Windows.Forms.Label()
        Me.T_WEB = New System.Windows.Forms.TextBox()
        Me.L_WEB = New System.Windows.Forms.Label()
        Me.T_ADDR_2 = New System.Windows.Forms.TextBox()
        Me.L_ADDR_2 = New System.Windows.Forms.Label()
        Me.T_ADDR_1 = New System.Windows.Forms.TextBox()
        Me.L_ADDR_1 = New System.Windows.Forms.Label()
        Me.TC = New System.Windows.Forms.TabControl()
        Me.TP1 = New System.Windows.Forms.TabPage()
        Me.L_PIC_2 = New System.Windows.Forms.Label()
        Me.P_PIC_2 = New System.Windows.Forms.PictureBox()
        Me.CTMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CTMS_ATTACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMS_REMOVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMS_OPEN = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_PIC_1 = New System.Windows.Forms.Label()
        Me.P_PIC_1 = New System.Windows.Forms.PictureBox()
        Me.TP2 = New System.Windows.Forms.TabPage()
        Me.T_DESC_IN = New System.Windows.Forms.RichTextBox()
        Me.TP3 = New System.Windows.Forms.TabPage()
        Me.T_DESC_QUO = New System.Windows.Forms.RichTextBox()
        Me.T_HEAD = New System.Windows.Forms.TextBox()
        Me.L_HEAD = New System.Windows.Forms.Label()
        Me.T_TAX = New System.Windows.Forms.TextBox()
        Me.L_TAX = New System.Windows.Forms.Label()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.MAIN.SuspendLayout()
        Me.TC.SuspendLayout()
        Me.TP1.SuspendLayout()
        CType(Me.P_PIC_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CTMS.SuspendLayout()
        CType(Me.P_PIC_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP2.SuspendLayout()
        Me.TP3.SuspendLayout()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_SAVE, Me.M_ATTACH, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(844, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        '
        'M_ATTACH
        '
        Me.M_ATTACH.Name = "M_ATTACH"
        Me.M_ATTACH.Size = New System.Drawing.Size(87, 20)
        Me.M_ATTACH.Text = "Attachments"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'L_NAME_1
        '
        Me.L_NAME_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NAME_1.Location = New System.Drawing.Point(12, 34)
        Me.L_NAME_1.Name = "L_NAME_1"
        Me.L_NAME_1.Size = New System.Drawing.Size(120, 23)
        Me.L_NAME_1.TabIndex = 1
        Me.L_NAME_1.Text = "Name (Khmer)"
        Me.L_NAME_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_NAME_1
        '
        Me.T_NAME_1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_NAME_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME_1.Location = New System.Drawing.Point(138, 34)
        Me.T_NAME_1.MaxLength = 100
        Me.T_NAME_1.Name = "T_NAME_1"
        Me.T_NAME_1.Size = New System.Drawing.Size(694, 23)
        Me.T_NAME_1.TabIndex = 2
        '
        'T_NAME_2
        '
        Me.T_NAME_2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_NAME_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME_2.Location = New System.Drawing.Point(138, 63)
        Me.T_NAME_2.MaxLength = 100
        Me.T_NAME_2.Name = "T_NAME_2"
        Me.T_NAME_2.Size = New System.Drawing.Size(694, 23)
        Me.T_NAME_2.TabIndex = 4
        '
        'L_NAME_2
        '
        Me.L_NAME_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NAME_2.Location = New System.Drawing.Point(12, 63)
        Me.L_NAME_2.Name = "L_NAME_2"
        Me.L_NAME_2.Size = New System.Drawing.Size(120, 23)
        Me.L_NAME_2.TabIndex = 3
        Me.L_NAME_2.Text = "Name (English)"
        Me.L_NAME_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TEL
        '
        Me.T_TEL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_TEL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TEL.Location = New System.Drawing.Point(138, 92)
        Me.T_TEL.MaxLength = 100
        Me.T_TEL.Name = "T_TEL"
        Me.T_TEL.Size = New System.Drawing.Size(694, 23)
        Me.T_TEL.TabIndex = 6
        '
        'L_TEL
        '
        Me.L_TEL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TEL.Location = New System.Drawing.Point(12, 92)
        Me.L_TEL.Name = "L_TEL"
        Me.L_TEL.Size = New System.Drawing.Size(120, 23)
        Me.L_TEL.TabIndex = 5
        Me.L_TEL.Text = "Telephone"
        Me.L_TEL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_FAX
        '
        Me.T_FAX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_FAX.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_FAX.Location = New System.Drawing.Point(138, 121)
        Me.T_FAX.MaxLength = 100
        Me.T_FAX.Name = "T_FAX"
        Me.T_FAX.Size = New System.Drawing.Size(694, 23)
        Me.T_FAX.TabIndex = 8
        '
        'L_FAX
        '
        Me.L_FAX.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_FAX.Location = New System.Drawing.Point(12, 121)
        Me.L_FAX.Name = "L_FAX"
        Me.L_FAX.Size = New System.Drawing.Size(120, 23)
        Me.L_FAX.TabIndex = 7
        Me.L_FAX.Text = "Fax"
        Me.L_FAX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_EMAIL
        '
        Me.T_EMAIL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_EMAIL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_EMAIL.Location = New System.Drawing.Point(138, 150)
        Me.T_EMAIL.MaxLength = 100
        Me.T_EMAIL.Name = "T_EMAIL"
        Me.T_EMAIL.Size = New System.Drawing.Size(694, 23)
        Me.T_EMAIL.TabIndex = 10
        '
        'L_EMAIL
        '
        Me.L_EMAIL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_EMAIL.Location = New System.Drawing.Point(12, 150)
        Me.L_EMAIL.Name = "L_EMAIL"
        Me.L_EMAIL.Size = New System.Drawing.Size(120, 23)
        Me.L_EMAIL.TabIndex = 9
        Me.L_EMAIL.Text = "Email"
        Me.L_EMAIL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_WEB
        '
        Me.T_WEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_WEB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_WEB.Location = New System.Drawing.Point(138, 179)
        Me.T_WEB.MaxLength = 100
        Me.T_WEB.Name = "T_WEB"
        Me.T_WEB.Size = New System.Drawing.Size(694, 23)
        Me.T_WEB.TabIndex = 12
        '
        'L_WEB
        '
        Me.L_WEB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_WEB.Location = New System.Drawing.Point(12, 179)
        Me.L_WEB.Name = "L_WEB"
        Me.L_WEB.Size = New System.Drawing.Size(120, 23)
        Me.L_WEB.TabIndex = 11
        Me.L_WEB.Text = "Website"
        Me.L_WEB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ADDR_2
        '
        Me.T_ADDR_2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ADDR_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ADDR_2.Location = New System.Drawing.Point(138, 237)
        Me.T_ADDR_2.MaxLength = 100
        Me.T_ADDR_2.Name = "T_ADDR_2"
        Me.T_ADDR_2.Size = New System.Drawing.Size(694, 23)
        Me.T_ADDR_2.TabIndex = 16
        '
        'L_ADDR_2
        '
        Me.L_ADDR_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ADDR_2.Location = New System.Drawing.Point(12, 237)
        Me.L_ADDR_2.Name = "L_ADDR_2"
        Me.L_ADDR_2.Size = New System.Drawing.Size(120, 23)
        Me.L_ADDR_2.TabIndex = 15
        Me.L_ADDR_2.Text = "Address (English)"
        Me.L_ADDR_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ADDR_1
        '
        Me.T_ADDR_1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_ADDR_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ADDR_1.Location = New System.Drawing.Point(138, 208)
        Me.T_ADDR_1.MaxLength = 100
        Me.T_ADDR_1.Name = "T_ADDR_1"
        Me.T_ADDR_1.Size = New System.Drawing.Size(694, 23)
        Me.T_ADDR_1.TabIndex = 14
        '
        'L_ADDR_1
        '
        Me.L_ADDR_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ADDR_1.Location = New System.Drawing.Point(12, 208)
        Me.L_ADDR_1.Name = "L_ADDR_1"
        Me.L_ADDR_1.Size = New System.Drawing.Size(120, 23)
        Me.L_ADDR_1.TabIndex = 13
        Me.L_ADDR_1.Text = "Address (Khmer)"
        Me.L_ADDR_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TC
        '
        Me.TC.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TC.Controls.Add(Me.TP1)
        Me.TC.Controls.Add(Me.TP2)
        Me.TC.Controls.Add(Me.TP3)
        Me.TC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TC.Location = New System.Drawing.Point(12, 295)
        Me.TC.Name = "TC"
        Me.TC.SelectedIndex = 0
        Me.TC.Size = New System.Drawing.Size(820, 254)
        Me.TC.TabIndex = 21
        '
        'TP1
        '
        Me.TP1.BackColor = System.Drawing.SystemColors.Control
        Me.TP1.Controls.Add(Me.L_PIC_2)
        Me.TP1.Controls.Add(Me.P_PIC_2)
        Me.TP1.Controls.Add(Me.L_PIC_1)
        Me.TP1.Controls.Add(Me.P_PIC_1)
        Me.TP1.Location = New System.Drawing.Point(4, 24)
        Me.TP1.Name = "TP1"
        Me.TP1.Padding = New System.Windows.Forms.Padding(3)
        Me.TP1.Size = New System.Drawing.Size(812, 226)
        Me.TP1.TabIndex = 0
        Me.TP1.Text = "Logo"
        '
        'L_PIC_2
        '
        Me.L_PIC_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PIC_2.Location = New System.Drawing.Point(157, 185)
        Me.L_PIC_2.Name = "L_PIC_2"
        Me.L_PIC_2.Size = New System.Drawing.Size(643, 23)
        Me.L_PIC_2.TabIndex = 1
        Me.L_PIC_2.Text = "17.02 x 4.5 Cm"
        Me.L_PIC_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'P_PIC_2
        '
        Me.P_PIC_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_PIC_2.ContextMenuStrip = Me.CTMS
        Me.P_PIC_2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.P_PIC_2.Location = New System.Drawing.Point(157, 12)
        Me.P_PIC_2.Name = "P_PIC_2"
        Me.P_PIC_2.Size = New System.Drawing.Size(643, 170)
        Me.P_PIC_2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.P_PIC_2.TabIndex = 72
        Me.P_PIC_2.TabStop = False
        Me.TT.SetToolTip(Me.P_PIC_2, "1. Left click to open picture" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2. Right click to open or attac" & _
        "h or remove picture")
        '
        'CTMS
        '
        Me.CTMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMS_ATTACH, Me.CTMS_REMOVE, Me.CTMS_OPEN})
        Me.CTMS.Name = "ContextMenuStrip1"
        Me.CTMS.Size = New System.Drawing.Size(158, 70)
        '
        'CTMS_ATTACH
        '
        Me.CTMS_ATTACH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CTMS_ATTACH.Name = "CTMS_ATTACH"
        Me.CTMS_ATTACH.Size = New System.Drawing.Size(157, 22)
        Me.CTMS_ATTACH.Text = "Attach Picture"
        '
        'CTMS_REMOVE
        '
        Me.CTMS_REMOVE.Name = "CTMS_REMOVE"
        Me.CTMS_REMOVE.Size = New System.Drawing.Size(157, 22)
        Me.CTMS_REMOVE.Text = "Remove Picture"
        '
        'CTMS_OPEN
        '
        Me.CTMS_OPEN.Name = "CTMS_OPEN"
        Me.CTMS_OPEN.Size = New System.Drawing.Size(157, 22)
        Me.CTMS_OPEN.Text = "Open Picture"
        '
        'L_PIC_1
        '
        Me.L_PIC_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PIC_1.Location = New System.Drawing.Point(12, 135)
        Me.L_PIC_1.Name = "L_PIC_1"
        Me.L_PIC_1.Size = New System.Drawing.Size(120, 23)
        Me.L_PIC_1.TabIndex = 0
        Me.L_PIC_1.Text = "3 x 3 Cm"
        Me.L_PIC_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'P_PIC_1
        '
        Me.P_PIC_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_PIC_1.ContextMenuStrip = Me.CTMS
        Me.P_PIC_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.P_PIC_1.Location = New System.Drawing.Point(12, 12)
        Me.P_PIC_1.Name = "P_PIC_1"
        Me.P_PIC_1.Size = New System.Drawing.Size(120, 120)
        Me.P_PIC_1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.P_PIC_1.TabIndex = 0
        Me.P_PIC_1.TabStop = False
        Me.TT.SetToolTip(Me.P_PIC_1, "1. Left click to open picture" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2. Right click to open or attac" & _
        "h or remove picture")
        '
        'TP2
        '
        Me.TP2.BackColor = System.Drawing.SystemColors.Control
        Me.TP2.Controls.Add(Me.T_DESC_IN)
        Me.TP2.Location = New System.Drawing.Point(4, 24)
        Me.TP2.Name = "TP2"
        Me.TP2.Padding = New System.Windows.Forms.Padding(3)
        Me.TP2.Size = New System.Drawing.Size(812, 226)
        Me.TP2.TabIndex = 1
        Me.TP2.Text = "Invoice Footer"
        '
        'T_DESC_IN
        '
        Me.T_DESC_IN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_DESC_IN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC_IN.Location = New System.Drawing.Point(3, 3)
        Me.T_DESC_IN.Name = "T_DESC_IN"
        Me.T_DESC_IN.ShowSelectionMargin = True
        Me.T_DESC_IN.Size = New System.Drawing.Size(806, 220)
        Me.T_DESC_IN.TabIndex = 1
        Me.T_DESC_IN.Text = ""
        '
        'TP3
        '
        Me.TP3.BackColor = System.Drawing.SystemColors.Control
        Me.TP3.Controls.Add(Me.T_DESC_QUO)
        Me.TP3.Location = New System.Drawing.Point(4, 24)
        Me.TP3.Name = "TP3"
        Me.TP3.Padding = New System.Windows.Forms.Padding(3)
        Me.TP3.Size = New System.Drawing.Size(812, 226)
        Me.TP3.TabIndex = 2
        Me.TP3.Text = "Quotation Footer"
        '
        'T_DESC_QUO
        '
        Me.T_DESC_QUO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_DESC_QUO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC_QUO.Location = New System.Drawing.Point(3, 3)
        Me.T_DESC_QUO.Name = "T_DESC_QUO"
        Me.T_DESC_QUO.ShowSelectionMargin = True
        Me.T_DESC_QUO.Size = New System.Drawing.Size(806, 220)
        Me.T_DESC_QUO.TabIndex = 2
        Me.T_DESC_QUO.Text = ""
        '
        'T_HEAD
        '
        Me.T_HEAD.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_HEAD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_HEAD.Location = New System.Drawing.Point(138, 266)
        Me.T_HEAD.MaxLength = 100
        Me.T_HEAD.Name = "T_HEAD"
        Me.T_HEAD.Size = New System.Drawing.Size(432, 23)
        Me.T_HEAD.TabIndex = 18
        '
        'L_HEAD
        '
        Me.L_HEAD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_HEAD.Location = New System.Drawing.Point(12, 266)
        Me.L_HEAD.Name = "L_HEAD"
        Me.L_HEAD.Size = New System.Drawing.Size(120, 23)
        Me.L_HEAD.TabIndex = 17
        Me.L_HEAD.Text = "Report Header"
        Me.L_HEAD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TAX
        '
        Me.T_TAX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_TAX.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TAX.Location = New System.Drawing.Point(632, 266)
        Me.T_TAX.MaxLength = 100
        Me.T_TAX.Name = "T_TAX"
        Me.T_TAX.Size = New System.Drawing.Size(200, 23)
        Me.T_TAX.TabIndex = 20
        '
        'L_TAX
        '
        Me.L_TAX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_TAX.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TAX.Location = New System.Drawing.Point(576, 266)
        Me.L_TAX.Name = "L_TAX"
        Me.L_TAX.Size = New System.Drawing.Size(50, 23)
        Me.L_TAX.TabIndex = 19
        Me.L_TAX.Text = "Tax No."
        Me.L_TAX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TT
        '
        Me.TT.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'MT_COM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 561)
        Me.Controls.Add(Me.L_TAX)
        Me.Controls.Add(Me.T_TAX)
        Me.Controls.Add(Me.T_HEAD)
        Me.Controls.Add(Me.L_HEAD)
        Me.Controls.Add(Me.TC)
        Me.Controls.Add(Me.T_ADDR_2)
        Me.Controls.Add(Me.L_ADDR_2)
        Me.Controls.Add(Me.T_ADDR_1)
        Me.Controls.Add(Me.L_ADDR_1)
        Me.Controls.Add(Me.T_WEB)
        Me.Controls.Add(Me.L_WEB)
        Me.Controls.Add(Me.T_EMAIL)
        Me.Controls.Add(Me.L_EMAIL)
        Me.Controls.Add(Me.T_FAX)
        Me.Controls.Add(Me.L_FAX)
        Me.Controls.Add(Me.T_TEL)
        Me.Controls.Add(Me.L_TEL)
        Me.Controls.Add(Me.T_NAME_2)
        Me.Controls.Add(Me.L_NAME_2)
        Me.Controls.Add(Me.T_NAME_1)
        Me.Controls.Add(Me.L_NAME_1)
        Me.Controls.Add(Me.MAIN)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "MT_COM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MT_COM"
        Me.Text = "Company Information"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.TC.ResumeLayout(False)
        Me.TP1.ResumeLayout(False)
        CType(Me.P_PIC_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CTMS.ResumeLayout(False)
        CType(Me.P_PIC_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP2.ResumeLayout(False)
        Me.TP3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_NAME_1 As System.Windows.Forms.Label
    Friend WithEvents T_NAME_1 As System.Windows.Forms.TextBox
    Friend WithEvents T_NAME_2 As System.Windows.Forms.TextBox
    Friend WithEvents L_NAME_2 As System.Windows.Forms.Label
    Friend WithEvents T_TEL As System.Windows.Forms.TextBox
    Friend WithEvents L_TEL As System.Windows.Forms.Label
    Friend WithEvents T_FAX As System.Windows.Forms.TextBox
    Friend WithEvents L_FAX As System.Windows.Forms.Label
    Friend WithEvents T_EMAIL As System.Windows.Forms.TextBox
    Friend WithEvents L_EMAIL As System.Windows.Forms.Label
    Friend WithEvents T_WEB As System.Windows.Forms.TextBox
    Friend WithEvents L_WEB As System.Windows.Forms.Label
    Friend WithEvents T_ADDR_2 As System.Windows.Forms.TextBox
    Friend WithEvents L_ADDR_2 As System.Windows.Forms.Label
    Friend WithEvents T_ADDR_1 As System.Windows.Forms.TextBox
    Friend WithEvents L_ADDR_1 As System.Windows.Forms.Label
    Friend WithEvents TC As System.Windows.Forms.TabControl
    Friend WithEvents TP1 As System.Windows.Forms.TabPage
    Friend WithEvents TP2 As System.Windows.Forms.TabPage
    Friend WithEvents P_PIC_1 As System.Windows.Forms.PictureBox
    Friend WithEvents L_PIC_1 As System.Windows.Forms.Label
    Friend WithEvents P_PIC_2 As System.Windows.Forms.PictureBox
    Friend WithEvents L_PIC_2 As System.Windows.Forms.Label
    Friend WithEvents T_HEAD As System.Windows.Forms.TextBox
    Friend WithEvents L_HEAD As System.Windows.Forms.Label
    Friend WithEvents T_TAX As System.Windows.Forms.TextBox
    Friend WithEvents L_TAX As System.Windows.Forms.Label
    Friend WithEvents M_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CTMS_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS_REMOVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TT As System.Windows.Forms.ToolTip
    Friend WithEvents CTMS_OPEN As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents T_DESC_IN As System.Windows.Forms.RichTextBox
    Friend WithEvents TP3 As System.Windows.Forms.TabPage
    Public WithEvents T_DESC_QUO As System.Windows.Forms.RichTextBox
End Class
