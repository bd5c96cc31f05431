<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_CHANGE_PRICE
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.L_TITLE = New System.Windows.Forms.Label()
        Me.L_ID = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.L_NAME = New System.Windows.Forms.Label()
        Me.T_NAME = New System.Windows.Forms.TextBox()
        Me.L_PRICE = New System.Windows.Forms.Label()
        Me.T_PRICE = New System.Windows.Forms.TextBox()
        Me.B_OK = New CustomClass.MyMenu()
        Me.B_CANCEL = New CustomClass.MyMenu()
        Me.TouchKeyboard1 = New DevComponents.DotNetBar.Keyboard.TouchKeyboard()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Panel1.Controls.Add(Me.L_TITLE)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(405, 40)
        Me.Panel1.TabIndex = 1
        '
        'L_TITLE
        '
        Me.L_TITLE.BackColor = System.Drawing.Color.Transparent
        Me.L_TITLE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L_TITLE.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TITLE.Location = New System.Drawing.Point(0, 0)
        Me.L_TITLE.Name = "L_TITLE"
        Me.L_TITLE.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.L_TITLE.Size = New System.Drawing.Size(405, 40)
        Me.L_TITLE.TabIndex = 0
        Me.L_TITLE.Text = "Change Price"
        Me.L_TITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_ID
        '
        Me.L_ID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_ID.Location = New System.Drawing.Point(12, 58)
        Me.L_ID.Name = "L_ID"
        Me.L_ID.Size = New System.Drawing.Size(136, 29)
        Me.L_ID.TabIndex = 2
        Me.L_ID.Text = "Item ID"
        Me.L_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_ID
        '
        Me.T_ID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_ID.Location = New System.Drawing.Point(154, 58)
        Me.T_ID.Name = "T_ID"
        Me.T_ID.ReadOnly = True
        Me.T_ID.Size = New System.Drawing.Size(239, 29)
        Me.T_ID.TabIndex = 3
        '
        'L_NAME
        '
        Me.L_NAME.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_NAME.Location = New System.Drawing.Point(12, 93)
        Me.L_NAME.Name = "L_NAME"
        Me.L_NAME.Size = New System.Drawing.Size(136, 29)
        Me.L_NAME.TabIndex = 4
        Me.L_NAME.Text = "Item Name"
        Me.L_NAME.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_NAME
        '
        Me.T_NAME.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_NAME.Location = New System.Drawing.Point(154, 93)
        Me.T_NAME.Name = "T_NAME"
        Me.T_NAME.ReadOnly = True
        Me.T_NAME.Size = New System.Drawing.Size(239, 29)
        Me.T_NAME.TabIndex = 5
        '
        'L_PRICE
        '
        Me.L_PRICE.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PRICE.Location = New System.Drawing.Point(12, 128)
        Me.L_PRICE.Name = "L_PRICE"
        Me.L_PRICE.Size = New System.Drawing.Size(136, 29)
        Me.L_PRICE.TabIndex = 6
        Me.L_PRICE.Text = "Price"
        Me.L_PRICE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PRICE
        '
        Me.T_PRICE.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PRICE.Location = New System.Drawing.Point(154, 128)
        Me.T_PRICE.Name = "T_PRICE"
        Me.T_PRICE.Size = New System.Drawing.Size(239, 29)
        Me.T_PRICE.TabIndex = 0
        '
        'B_OK
        '
        Me.B_OK.BACK_COLOR1 = System.Drawing.Color.White
        Me.B_OK.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_OK.BackColor = System.Drawing.Color.White
        Me.B_OK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_OK.Location = New System.Drawing.Point(187, 173)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(100, 45)
        Me.B_OK.TabIndex = 8
        Me.B_OK.Text = "OK"
        Me.B_OK.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_OK.TEXT_COLOR2 = System.Drawing.Color.White
        Me.B_OK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'B_CANCEL
        '
        Me.B_CANCEL.BACK_COLOR1 = System.Drawing.Color.White
        Me.B_CANCEL.BACK_COLOR2 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_CANCEL.BackColor = System.Drawing.Color.White
        Me.B_CANCEL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_CANCEL.Location = New System.Drawing.Point(293, 173)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(100, 45)
        Me.B_CANCEL.TabIndex = 9
        Me.B_CANCEL.Text = "Cancel"
        Me.B_CANCEL.TEXT_COLOR1 = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.B_CANCEL.TEXT_COLOR2 = System.Drawing.Color.White
        Me.B_CANCEL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TouchKeyboard1
        '
        Me.TouchKeyboard1.FloatingLocation = New System.Drawing.Point(0, 0)
        Me.TouchKeyboard1.Location = New System.Drawing.Point(0, 0)
        Me.TouchKeyboard1.Text = ""
        '
        'POS_CHANGE_PRICE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(405, 230)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.T_PRICE)
        Me.Controls.Add(Me.L_PRICE)
        Me.Controls.Add(Me.T_NAME)
        Me.Controls.Add(Me.L_NAME)
        Me.Controls.Add(Me.T_ID)
        Me.Controls.Add(Me.L_ID)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "POS_CHANGE_PRICE"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Change Price"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents L_TITLE As System.Windows.Forms.Label
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Public WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents L_NAME As System.Windows.Forms.Label
    Public WithEvents T_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_PRICE As System.Windows.Forms.Label
    Public WithEvents T_PRICE As System.Windows.Forms.TextBox
    Friend WithEvents B_OK As CustomClass.MyMenu
    Friend WithEvents B_CANCEL As CustomClass.MyMenu
    Friend WithEvents TouchKeyboard1 As DevComponents.DotNetBar.Keyboard.TouchKeyboard
End Class
