<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_CARD_TRAN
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
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.L_DATE = New System.Windows.Forms.Label()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.L_CARD = New System.Windows.Forms.Label()
        Me.T_CARD = New System.Windows.Forms.TextBox()
        Me.L_TYPE = New System.Windows.Forms.Label()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.L_TO_CARD = New System.Windows.Forms.Label()
        Me.T_TO_CARD = New System.Windows.Forms.TextBox()
        Me.L_AMT = New System.Windows.Forms.Label()
        Me.T_AMT = New System.Windows.Forms.TextBox()
        Me.L_POINT = New System.Windows.Forms.Label()
        Me.T_POINT = New System.Windows.Forms.TextBox()
        Me.L_DESC = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.B_ID = New System.Windows.Forms.Button()
        Me.B_F = New System.Windows.Forms.Button()
        Me.B_P = New System.Windows.Forms.Button()
        Me.B_N = New System.Windows.Forms.Button()
        Me.B_L = New System.Windows.Forms.Button()
        Me.B_CARD = New System.Windows.Forms.Button()
        Me.B_TO_CARD = New System.Windows.Forms.Button()
        Me.MAIN.SuspendLayout()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(480, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_NEW
        '
        Me.M_NEW.Name = "M_NEW"
        Me.M_NEW.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.M_NEW.Text = "New"
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Text = "Save"
        '
        'M_DELETE
        '
        Me.M_DELETE.Name = "M_DELETE"
        Me.M_DELETE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.M_DELETE.Text = "Delete"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.Text = "Close"
        '
        'L_ID
        '
        Me.L_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID.Location = New System.Drawing.Point(12, 34)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(110, 23)
        Me.L_ID.TabIndex = 21
        Me.L_ID.Text = "Transaction ID"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(128, 34)
        Me.T_ID.Name = "T_ID"
        Me.T_ID.Size = New System.Drawing.Size(200, 23)
        Me.T_ID.TabIndex = 1
        '
        'L_DATE
        '
        Me.L_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DATE.Location = New System.Drawing.Point(12, 63)
        Me.L_DATE.Name = "L_DATE"
        Me.L_DATE.Size = New System.Drawing.Size(110, 23)
        Me.L_DATE.TabIndex = 22
        Me.L_DATE.Text = "Date"
        Me.L_DATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'D_DATE
        '
        Me.D_DATE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.D_DATE.Location = New System.Drawing.Point(128, 63)
        Me.D_DATE.Name = "D_DATE"
        Me.D_DATE.CustomFormat = "dd-MMM-yyyy"
        Me.D_DATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DATE.Size = New System.Drawing.Size(200, 23)
        Me.D_DATE.TabIndex = 2
        '
        'L_CARD
        '
        Me.L_CARD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CARD.Location = New System.Drawing.Point(12, 92)
        Me.L_CARD.Name = "L_CARD"
        Me.L_CARD.Size = New System.Drawing.Size(110, 23)
        Me.L_CARD.TabIndex = 23
        Me.L_CARD.Text = "Card No."
        Me.L_CARD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_CARD
        '
        Me.T_CARD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CARD.Location = New System.Drawing.Point(128, 92)
        Me.T_CARD.Name = "T_CARD"
        Me.T_CARD.Size = New System.Drawing.Size(200, 23)
        Me.T_CARD.TabIndex = 3
        '
        'L_TYPE
        '
        Me.L_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TYPE.Location = New System.Drawing.Point(12, 121)
        Me.L_TYPE.Name = "L_TYPE"
        Me.L_TYPE.Size = New System.Drawing.Size(110, 23)
        Me.L_TYPE.TabIndex = 24
        Me.L_TYPE.Text = "Type"
        Me.L_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_TYPE
        '
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.Location = New System.Drawing.Point(128, 121)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.C_TYPE.TabIndex = 4
        '
        'L_TO_CARD
        '
        Me.L_TO_CARD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TO_CARD.Location = New System.Drawing.Point(12, 150)
        Me.L_TO_CARD.Name = "L_TO_CARD"
        Me.L_TO_CARD.Size = New System.Drawing.Size(110, 23)
        Me.L_TO_CARD.TabIndex = 25
        Me.L_TO_CARD.Text = "To Card No."
        Me.L_TO_CARD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_TO_CARD
        '
        Me.T_TO_CARD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TO_CARD.Location = New System.Drawing.Point(128, 150)
        Me.T_TO_CARD.Name = "T_TO_CARD"
        Me.T_TO_CARD.Size = New System.Drawing.Size(200, 23)
        Me.T_TO_CARD.TabIndex = 5
        '
        'L_AMT
        '
        Me.L_AMT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_AMT.Location = New System.Drawing.Point(12, 179)
        Me.L_AMT.Name = "L_AMT"
        Me.L_AMT.Size = New System.Drawing.Size(110, 23)
        Me.L_AMT.TabIndex = 26
        Me.L_AMT.Text = "Amount"
        Me.L_AMT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_AMT
        '
        Me.T_AMT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_AMT.Location = New System.Drawing.Point(128, 179)
        Me.T_AMT.Name = "T_AMT"
        Me.T_AMT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_AMT.Size = New System.Drawing.Size(200, 23)
        Me.T_AMT.TabIndex = 6
        '
        'L_POINT
        '
        Me.L_POINT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_POINT.Location = New System.Drawing.Point(12, 208)
        Me.L_POINT.Name = "L_POINT"
        Me.L_POINT.Size = New System.Drawing.Size(110, 23)
        Me.L_POINT.TabIndex = 27
        Me.L_POINT.Text = "Point"
        Me.L_POINT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_POINT
        '
        Me.T_POINT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_POINT.Location = New System.Drawing.Point(128, 208)
        Me.T_POINT.Name = "T_POINT"
        Me.T_POINT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.T_POINT.Size = New System.Drawing.Size(200, 23)
        Me.T_POINT.TabIndex = 7
        '
        'L_DESC
        '
        Me.L_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DESC.Location = New System.Drawing.Point(12, 237)
        Me.L_DESC.Name = "L_DESC"
        Me.L_DESC.Size = New System.Drawing.Size(110, 23)
        Me.L_DESC.TabIndex = 28
        Me.L_DESC.Text = "Remark"
        Me.L_DESC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DESC
        '
        Me.T_DESC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DESC.Location = New System.Drawing.Point(128, 237)
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.Multiline = True
        Me.T_DESC.Size = New System.Drawing.Size(332, 50)
        Me.T_DESC.TabIndex = 8
        '
        'B_ID
        '
        Me.B_ID.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_ID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_ID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_ID.Location = New System.Drawing.Point(330, 34)
        Me.B_ID.Name = "B_ID"
        Me.B_ID.Size = New System.Drawing.Size(25, 23)
        Me.B_ID.TabIndex = 29
        Me.B_ID.TabStop = False
        Me.B_ID.Text = "..."
        Me.B_ID.UseVisualStyleBackColor = True
        '
        'B_F
        '
        Me.B_F.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_F.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_F.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_F.Location = New System.Drawing.Point(360, 34)
        Me.B_F.Name = "B_F"
        Me.B_F.Size = New System.Drawing.Size(25, 23)
        Me.B_F.TabIndex = 30
        Me.B_F.TabStop = False
        Me.B_F.Text = "|<"
        Me.B_F.UseVisualStyleBackColor = True
        '
        'B_P
        '
        Me.B_P.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_P.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_P.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_P.Location = New System.Drawing.Point(385, 34)
        Me.B_P.Name = "B_P"
        Me.B_P.Size = New System.Drawing.Size(25, 23)
        Me.B_P.TabIndex = 31
        Me.B_P.TabStop = False
        Me.B_P.Text = "<"
        Me.B_P.UseVisualStyleBackColor = True
        '
        'B_N
        '
        Me.B_N.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_N.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_N.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_N.Location = New System.Drawing.Point(410, 34)
        Me.B_N.Name = "B_N"
        Me.B_N.Size = New System.Drawing.Size(25, 23)
        Me.B_N.TabIndex = 32
        Me.B_N.TabStop = False
        Me.B_N.Text = ">"
        Me.B_N.UseVisualStyleBackColor = True
        '
        'B_L
        '
        Me.B_L.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_L.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_L.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_L.Location = New System.Drawing.Point(435, 34)
        Me.B_L.Name = "B_L"
        Me.B_L.Size = New System.Drawing.Size(25, 23)
        Me.B_L.TabIndex = 33
        Me.B_L.TabStop = False
        Me.B_L.Text = ">|"
        Me.B_L.UseVisualStyleBackColor = True
        '
        'B_CARD
        '
        Me.B_CARD.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CARD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_CARD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CARD.Location = New System.Drawing.Point(330, 92)
        Me.B_CARD.Name = "B_CARD"
        Me.B_CARD.Size = New System.Drawing.Size(25, 23)
        Me.B_CARD.TabIndex = 34
        Me.B_CARD.TabStop = False
        Me.B_CARD.Text = "..."
        Me.B_CARD.UseVisualStyleBackColor = True
        '
        'B_TO_CARD
        '
        Me.B_TO_CARD.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_TO_CARD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_TO_CARD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_TO_CARD.Location = New System.Drawing.Point(330, 150)
        Me.B_TO_CARD.Name = "B_TO_CARD"
        Me.B_TO_CARD.Size = New System.Drawing.Size(25, 23)
        Me.B_TO_CARD.TabIndex = 35
        Me.B_TO_CARD.TabStop = False
        Me.B_TO_CARD.Text = "..."
        Me.B_TO_CARD.UseVisualStyleBackColor = True
        '
        'POS_CARD_TRAN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 306)
        Me.Controls.Add(Me.B_TO_CARD)
        Me.Controls.Add(Me.B_CARD)
        Me.Controls.Add(Me.B_L)
        Me.Controls.Add(Me.B_N)
        Me.Controls.Add(Me.B_P)
        Me.Controls.Add(Me.B_F)
        Me.Controls.Add(Me.B_ID)
        Me.Controls.Add(Me.T_DESC)
        Me.Controls.Add(Me.L_DESC)
        Me.Controls.Add(Me.T_POINT)
        Me.Controls.Add(Me.L_POINT)
        Me.Controls.Add(Me.T_AMT)
        Me.Controls.Add(Me.L_AMT)
        Me.Controls.Add(Me.T_TO_CARD)
        Me.Controls.Add(Me.L_TO_CARD)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.L_TYPE)
        Me.Controls.Add(Me.T_CARD)
        Me.Controls.Add(Me.L_CARD)
        Me.Controls.Add(Me.D_DATE)
        Me.Controls.Add(Me.L_DATE)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.MAIN)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "POS_CARD_TRAN"
        Me.Text = "Card Transaction"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Friend WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents L_DATE As System.Windows.Forms.Label
    Friend WithEvents D_DATE As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_CARD As System.Windows.Forms.Label
    Friend WithEvents T_CARD As System.Windows.Forms.TextBox
    Friend WithEvents L_TYPE As System.Windows.Forms.Label
    Friend WithEvents C_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents L_TO_CARD As System.Windows.Forms.Label
    Friend WithEvents T_TO_CARD As System.Windows.Forms.TextBox
    Friend WithEvents L_AMT As System.Windows.Forms.Label
    Friend WithEvents T_AMT As System.Windows.Forms.TextBox
    Friend WithEvents L_POINT As System.Windows.Forms.Label
    Friend WithEvents T_POINT As System.Windows.Forms.TextBox
    Friend WithEvents L_DESC As System.Windows.Forms.Label
    Friend WithEvents T_DESC As System.Windows.Forms.TextBox
    Friend WithEvents B_ID As System.Windows.Forms.Button
    Friend WithEvents B_F As System.Windows.Forms.Button
    Friend WithEvents B_P As System.Windows.Forms.Button
    Public WithEvents B_N As System.Windows.Forms.Button
    Friend WithEvents B_L As System.Windows.Forms.Button
    Friend WithEvents B_CARD As System.Windows.Forms.Button
    Friend WithEvents B_TO_CARD As System.Windows.Forms.Button
End Class
