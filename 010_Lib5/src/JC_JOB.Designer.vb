Namespace Global.Lib5

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class JC_JOB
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
            Me.M_DETAIL = New System.Windows.Forms.ToolStripMenuItem()
            Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
            Me.L_Id = New System.Windows.Forms.Label()
            Me.T_ID = New System.Windows.Forms.TextBox()
            Me.B_F = New System.Windows.Forms.Button()
            Me.B_P = New System.Windows.Forms.Button()
            Me.B_N = New System.Windows.Forms.Button()
            Me.B_L = New System.Windows.Forms.Button()
            Me.L_Name = New System.Windows.Forms.Label()
            Me.T_NAME = New System.Windows.Forms.TextBox()
            Me.L_Date = New System.Windows.Forms.Label()
            Me.D_DATE = New System.Windows.Forms.DateTimePicker()
            Me.L_Desc = New System.Windows.Forms.Label()
            Me.T_DESC = New System.Windows.Forms.TextBox()
            Me.L_STATUS = New System.Windows.Forms.Label()
            Me.MAIN.SuspendLayout()
            Me.SuspendLayout()
            '
            'MAIN
            '
            Me.MAIN.AllowMerge = False
            Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
            Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_DETAIL, Me.M_CLOSE})
            Me.MAIN.Location = New System.Drawing.Point(0, 0)
            Me.MAIN.Name = "MAIN"
            Me.MAIN.Size = New System.Drawing.Size(600, 24)
            Me.MAIN.TabIndex = 0
            '
            'M_DETAIL
            '
            Me.M_DETAIL.Enabled = False
            Me.M_DETAIL.Name = "M_DETAIL"
            Me.M_DETAIL.Size = New System.Drawing.Size(85, 20)
            Me.M_DETAIL.Text = "Job Details"
            '
            'M_CLOSE
            '
            Me.M_CLOSE.Name = "M_CLOSE"
            Me.M_CLOSE.Size = New System.Drawing.Size(50, 20)
            Me.M_CLOSE.Text = "Close"
            '
            'L_Id
            '
            Me.L_Id.Location = New System.Drawing.Point(12, 34)
            Me.L_Id.Name = "L_Id"
            Me.L_Id.Size = New System.Drawing.Size(100, 23)
            Me.L_Id.Text = "Job No."
            Me.L_Id.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'T_ID
            '
            Me.T_ID.Location = New System.Drawing.Point(118, 34)
            Me.T_ID.Name = "T_ID"
            Me.T_ID.ReadOnly = True
            Me.T_ID.Size = New System.Drawing.Size(200, 20)
            Me.T_ID.TabIndex = 1
            '
            'B_F
            '
            Me.B_F.Location = New System.Drawing.Point(324, 33)
            Me.B_F.Name = "B_F"
            Me.B_F.Size = New System.Drawing.Size(30, 23)
            Me.B_F.TabIndex = 2
            Me.B_F.Text = "<<"
            '
            'B_P
            '
            Me.B_P.Location = New System.Drawing.Point(356, 33)
            Me.B_P.Name = "B_P"
            Me.B_P.Size = New System.Drawing.Size(30, 23)
            Me.B_P.TabIndex = 3
            Me.B_P.Text = "<"
            '
            'B_N
            '
            Me.B_N.Location = New System.Drawing.Point(388, 33)
            Me.B_N.Name = "B_N"
            Me.B_N.Size = New System.Drawing.Size(30, 23)
            Me.B_N.TabIndex = 4
            Me.B_N.Text = ">"
            '
            'B_L
            '
            Me.B_L.Location = New System.Drawing.Point(420, 33)
            Me.B_L.Name = "B_L"
            Me.B_L.Size = New System.Drawing.Size(30, 23)
            Me.B_L.TabIndex = 5
            Me.B_L.Text = ">>"
            '
            'L_Name
            '
            Me.L_Name.Location = New System.Drawing.Point(12, 60)
            Me.L_Name.Name = "L_Name"
            Me.L_Name.Size = New System.Drawing.Size(100, 23)
            Me.L_Name.Text = "Job Name"
            Me.L_Name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'T_NAME
            '
            Me.T_NAME.Location = New System.Drawing.Point(118, 60)
            Me.T_NAME.Name = "T_NAME"
            Me.T_NAME.ReadOnly = True
            Me.T_NAME.Size = New System.Drawing.Size(460, 20)
            Me.T_NAME.TabIndex = 6
            '
            'L_Date
            '
            Me.L_Date.Location = New System.Drawing.Point(12, 86)
            Me.L_Date.Name = "L_Date"
            Me.L_Date.Size = New System.Drawing.Size(100, 23)
            Me.L_Date.Text = "Date"
            Me.L_Date.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'D_DATE
            '
            Me.D_DATE.CustomFormat = "dd-MMM-yyyy"
            Me.D_DATE.Enabled = False
            Me.D_DATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
            Me.D_DATE.Location = New System.Drawing.Point(118, 86)
            Me.D_DATE.Name = "D_DATE"
            Me.D_DATE.Size = New System.Drawing.Size(200, 20)
            Me.D_DATE.TabIndex = 7
            '
            'L_STATUS
            '
            Me.L_STATUS.Location = New System.Drawing.Point(378, 86)
            Me.L_STATUS.Name = "L_STATUS"
            Me.L_STATUS.Size = New System.Drawing.Size(200, 23)
            Me.L_STATUS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'L_Desc
            '
            Me.L_Desc.Location = New System.Drawing.Point(12, 112)
            Me.L_Desc.Name = "L_Desc"
            Me.L_Desc.Size = New System.Drawing.Size(100, 23)
            Me.L_Desc.Text = "Description"
            Me.L_Desc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'T_DESC
            '
            Me.T_DESC.Location = New System.Drawing.Point(118, 112)
            Me.T_DESC.Multiline = True
            Me.T_DESC.Name = "T_DESC"
            Me.T_DESC.ReadOnly = True
            Me.T_DESC.Size = New System.Drawing.Size(460, 60)
            Me.T_DESC.TabIndex = 8
            '
            'JC_JOB
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(600, 190)
            Me.Controls.Add(Me.T_DESC)
            Me.Controls.Add(Me.L_Desc)
            Me.Controls.Add(Me.L_STATUS)
            Me.Controls.Add(Me.D_DATE)
            Me.Controls.Add(Me.L_Date)
            Me.Controls.Add(Me.T_NAME)
            Me.Controls.Add(Me.L_Name)
            Me.Controls.Add(Me.B_L)
            Me.Controls.Add(Me.B_N)
            Me.Controls.Add(Me.B_P)
            Me.Controls.Add(Me.B_F)
            Me.Controls.Add(Me.T_ID)
            Me.Controls.Add(Me.L_Id)
            Me.Controls.Add(Me.MAIN)
            Me.MainMenuStrip = Me.MAIN
            Me.Name = "JC_JOB"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            Me.Tag = "JC_JOB"
            Me.Text = "Job"
            Me.MAIN.ResumeLayout(False)
            Me.MAIN.PerformLayout()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
        Friend WithEvents M_DETAIL As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents L_Id As System.Windows.Forms.Label
        Friend WithEvents T_ID As System.Windows.Forms.TextBox
        Friend WithEvents B_F As System.Windows.Forms.Button
        Friend WithEvents B_P As System.Windows.Forms.Button
        Public WithEvents B_N As System.Windows.Forms.Button
        Friend WithEvents B_L As System.Windows.Forms.Button
        Friend WithEvents L_Name As System.Windows.Forms.Label
        Friend WithEvents T_NAME As System.Windows.Forms.TextBox
        Friend WithEvents L_Date As System.Windows.Forms.Label
        Friend WithEvents D_DATE As System.Windows.Forms.DateTimePicker
        Friend WithEvents L_Desc As System.Windows.Forms.Label
        Friend WithEvents T_DESC As System.Windows.Forms.TextBox
        Friend WithEvents L_STATUS As System.Windows.Forms.Label
    End Class

End Namespace
