<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RPT_CTRL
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
        Me.M_PRINT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLEAR = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainSplit = New System.Windows.Forms.SplitContainer()
        Me.T_TREE = New System.Windows.Forms.TreeView()
        Me.CriteriaGroup = New System.Windows.Forms.GroupBox()
        Me.ControlPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.OptionGroup = New System.Windows.Forms.GroupBox()
        Me.L_NAME = New System.Windows.Forms.Label()
        Me.C_NAME = New System.Windows.Forms.ComboBox()
        Me.L_SORT = New System.Windows.Forms.Label()
        Me.C_SORT = New System.Windows.Forms.ComboBox()
        Me.C_SORT_1 = New System.Windows.Forms.ComboBox()
        Me.K_CUR = New System.Windows.Forms.CheckBox()
        Me.MAIN.SuspendLayout()
        CType(Me.MainSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainSplit.Panel1.SuspendLayout()
        Me.MainSplit.Panel2.SuspendLayout()
        Me.MainSplit.SuspendLayout()
        Me.CriteriaGroup.SuspendLayout()
        Me.OptionGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_PRINT, Me.M_CLEAR, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(984, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_PRINT
        '
        Me.M_PRINT.Name = "M_PRINT"
        Me.M_PRINT.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.M_PRINT.Size = New System.Drawing.Size(60, 20)
        Me.M_PRINT.Text = "Preview"
        Me.M_PRINT.ToolTipText = "Preview Report"
        '
        'M_CLEAR
        '
        Me.M_CLEAR.Name = "M_CLEAR"
        Me.M_CLEAR.Size = New System.Drawing.Size(47, 20)
        Me.M_CLEAR.Text = "Clear"
        Me.M_CLEAR.ToolTipText = "Clear Criteria"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'MainSplit
        '
        Me.MainSplit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainSplit.Location = New System.Drawing.Point(0, 24)
        Me.MainSplit.Name = "MainSplit"
        '
        'MainSplit.Panel1
        '
        Me.MainSplit.Panel1.Controls.Add(Me.T_TREE)
        '
        'MainSplit.Panel2
        '
        Me.MainSplit.Panel2.Controls.Add(Me.CriteriaGroup)
        Me.MainSplit.Panel2.Controls.Add(Me.OptionGroup)
        Me.MainSplit.Size = New System.Drawing.Size(984, 537)
        Me.MainSplit.SplitterDistance = 280
        Me.MainSplit.TabIndex = 1
        '
        'T_TREE
        '
        Me.T_TREE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.T_TREE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_TREE.HideSelection = False
        Me.T_TREE.Location = New System.Drawing.Point(0, 0)
        Me.T_TREE.Name = "T_TREE"
        Me.T_TREE.Size = New System.Drawing.Size(280, 537)
        Me.T_TREE.TabIndex = 0
        '
        'CriteriaGroup
        '
        Me.CriteriaGroup.Controls.Add(Me.ControlPanel)
        Me.CriteriaGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CriteriaGroup.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CriteriaGroup.Location = New System.Drawing.Point(0, 96)
        Me.CriteriaGroup.Name = "CriteriaGroup"
        Me.CriteriaGroup.Size = New System.Drawing.Size(700, 441)
        Me.CriteriaGroup.TabIndex = 1
        Me.CriteriaGroup.TabStop = False
        Me.CriteriaGroup.Text = "Criteria"
        '
        'ControlPanel
        '
        Me.ControlPanel.ColumnCount = 8
        Me.ControlPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.ControlPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.ControlPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.ControlPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.ControlPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.ControlPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.ControlPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.ControlPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.ControlPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlPanel.Location = New System.Drawing.Point(3, 19)
        Me.ControlPanel.Name = "ControlPanel"
        Me.ControlPanel.RowCount = 20
        For R As Integer = 1 To 20
            Me.ControlPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Next
        Me.ControlPanel.Size = New System.Drawing.Size(694, 419)
        Me.ControlPanel.TabIndex = 0
        '
        'OptionGroup
        '
        Me.OptionGroup.Controls.Add(Me.L_NAME)
        Me.OptionGroup.Controls.Add(Me.C_NAME)
        Me.OptionGroup.Controls.Add(Me.L_SORT)
        Me.OptionGroup.Controls.Add(Me.C_SORT)
        Me.OptionGroup.Controls.Add(Me.C_SORT_1)
        Me.OptionGroup.Controls.Add(Me.K_CUR)
        Me.OptionGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.OptionGroup.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionGroup.Location = New System.Drawing.Point(0, 0)
        Me.OptionGroup.Name = "OptionGroup"
        Me.OptionGroup.Size = New System.Drawing.Size(700, 96)
        Me.OptionGroup.TabIndex = 0
        Me.OptionGroup.TabStop = False
        Me.OptionGroup.Text = "Report Option"
        '
        'L_NAME
        '
        Me.L_NAME.Location = New System.Drawing.Point(8, 20)
        Me.L_NAME.Name = "L_NAME"
        Me.L_NAME.Size = New System.Drawing.Size(120, 23)
        Me.L_NAME.TabIndex = 0
        Me.L_NAME.Text = "Report Name"
        Me.L_NAME.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_NAME
        '
        Me.C_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_NAME.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_NAME.FormattingEnabled = True
        Me.C_NAME.Location = New System.Drawing.Point(134, 20)
        Me.C_NAME.Name = "C_NAME"
        Me.C_NAME.Size = New System.Drawing.Size(558, 23)
        Me.C_NAME.TabIndex = 1
        '
        'L_SORT
        '
        Me.L_SORT.Location = New System.Drawing.Point(8, 49)
        Me.L_SORT.Name = "L_SORT"
        Me.L_SORT.Size = New System.Drawing.Size(120, 23)
        Me.L_SORT.TabIndex = 2
        Me.L_SORT.Text = "Sort By"
        Me.L_SORT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_SORT
        '
        Me.C_SORT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_SORT.FormattingEnabled = True
        Me.C_SORT.Location = New System.Drawing.Point(134, 49)
        Me.C_SORT.Name = "C_SORT"
        Me.C_SORT.Size = New System.Drawing.Size(220, 23)
        Me.C_SORT.TabIndex = 3
        '
        'C_SORT_1
        '
        Me.C_SORT_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_SORT_1.FormattingEnabled = True
        Me.C_SORT_1.Location = New System.Drawing.Point(360, 49)
        Me.C_SORT_1.Name = "C_SORT_1"
        Me.C_SORT_1.Size = New System.Drawing.Size(80, 23)
        Me.C_SORT_1.TabIndex = 4
        '
        'K_CUR
        '
        Me.K_CUR.AutoSize = True
        Me.K_CUR.Location = New System.Drawing.Point(452, 51)
        Me.K_CUR.Name = "K_CUR"
        Me.K_CUR.Size = New System.Drawing.Size(152, 19)
        Me.K_CUR.TabIndex = 5
        Me.K_CUR.Text = "Print as Home Currency"
        Me.K_CUR.UseVisualStyleBackColor = True
        '
        'RPT_CTRL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 561)
        Me.Controls.Add(Me.MainSplit)
        Me.Controls.Add(Me.MAIN)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "RPT_CTRL"
        Me.Text = "Report Selector"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.MainSplit.Panel1.ResumeLayout(False)
        Me.MainSplit.Panel2.ResumeLayout(False)
        CType(Me.MainSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainSplit.ResumeLayout(False)
        Me.CriteriaGroup.ResumeLayout(False)
        Me.OptionGroup.ResumeLayout(False)
        Me.OptionGroup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents MainSplit As System.Windows.Forms.SplitContainer
    Friend WithEvents CriteriaGroup As System.Windows.Forms.GroupBox
    Friend WithEvents OptionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents L_NAME As System.Windows.Forms.Label
    Friend WithEvents L_SORT As System.Windows.Forms.Label
End Class
