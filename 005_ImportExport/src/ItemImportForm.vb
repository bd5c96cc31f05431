Imports CustomClass.CClass
Imports CustomClass.CDate
Imports MySql.Data.MySqlClient
Imports System.IO
Imports OfficeOpenXml
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SYS_IE_ITE
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' InitializeComponent never assigns components, so it stays Nothing here, and this
            ' check is what keeps Dispose from throwing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This is in Finally so the base form is still disposed when disposing the component
            ' list throws.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SYS_IE_ITE))
        Me.PercentLabel = New System.Windows.Forms.Label()
        Me.lblLoading = New System.Windows.Forms.Label()
        Me.ImportProgressBar = New System.Windows.Forms.ProgressBar()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.TypeGroup = New System.Windows.Forms.GroupBox()
        Me.R_2 = New System.Windows.Forms.RadioButton()
        Me.R_1 = New System.Windows.Forms.RadioButton()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.L_TYPE = New System.Windows.Forms.Label()
        Me.FilterGroup = New System.Windows.Forms.GroupBox()
        Me.B_T = New System.Windows.Forms.Button()
        Me.RangeToBox = New System.Windows.Forms.TextBox()
        Me.B_F = New System.Windows.Forms.Button()
        Me.FromTextBox = New System.Windows.Forms.TextBox()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.lblNum = New System.Windows.Forms.Label()
        Me.K_LIST = New System.Windows.Forms.CheckedListBox()
        Me.TypeGroup.SuspendLayout()
        Me.FilterGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'PercentLabel
        '
        Me.PercentLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PercentLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PercentLabel.Location = New System.Drawing.Point(392, 238)
        Me.PercentLabel.Name = "PercentLabel"
        Me.PercentLabel.Size = New System.Drawing.Size(80, 18)
        Me.PercentLabel.TabIndex = 5
        Me.PercentLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLoading
        '
        Me.lblLoading.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblLoading.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoading.Location = New System.Drawing.Point(15, 238)
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(371, 18)
        Me.lblLoading.TabIndex = 4
        Me.lblLoading.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImportProgressBar
        '
        Me.ImportProgressBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ImportProgressBar.Location = New System.Drawing.Point(15, 259)
        Me.ImportProgressBar.Name = "ImportProgressBar"
        Me.ImportProgressBar.Size = New System.Drawing.Size(457, 16)
        Me.ImportProgressBar.TabIndex = 6
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(392, 286)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(306, 286)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "&OK"
        Me.btnOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TypeGroup
        '
        Me.TypeGroup.Controls.Add(Me.R_2)
        Me.TypeGroup.Controls.Add(Me.R_1)
        Me.TypeGroup.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TypeGroup.Location = New System.Drawing.Point(15, 128)
        Me.TypeGroup.Name = "TypeGroup"
        Me.TypeGroup.Size = New System.Drawing.Size(457, 80)
        Me.TypeGroup.TabIndex = 3
        Me.TypeGroup.TabStop = False
        Me.TypeGroup.Text = "When an item already exists : "
        '
        'R_2
        '
        Me.R_2.AutoSize = True
        Me.R_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.R_2.Location = New System.Drawing.Point(273, 34)
        Me.R_2.Name = "R_2"
        Me.R_2.Size = New System.Drawing.Size(94, 19)
        Me.R_2.TabIndex = 1
        Me.R_2.Text = "Keep Existing"
        Me.R_2.UseVisualStyleBackColor = True
        '
        'R_1
        '
        Me.R_1.AutoSize = True
        Me.R_1.Checked = True
        Me.R_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.R_1.Location = New System.Drawing.Point(63, 34)
        Me.R_1.Name = "R_1"
        Me.R_1.Size = New System.Drawing.Size(113, 19)
        Me.R_1.TabIndex = 0
        Me.R_1.TabStop = True
        Me.R_1.Text = "Override Existing"
        Me.R_1.UseVisualStyleBackColor = True
        '
        'C_TYPE
        '
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.FormattingEnabled = True
        Me.C_TYPE.Items.AddRange(New Object() {"Excel File (2007 or later)(*.xlsx)"})
        Me.C_TYPE.Location = New System.Drawing.Point(78, 13)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(394, 23)
        Me.C_TYPE.TabIndex = 1
        '
        'L_TYPE
        '
        Me.L_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TYPE.Location = New System.Drawing.Point(12, 12)
        Me.L_TYPE.Name = "L_TYPE"
        Me.L_TYPE.Size = New System.Drawing.Size(60, 24)
        Me.L_TYPE.TabIndex = 0
        Me.L_TYPE.Text = "File Type"
        Me.L_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FilterGroup
        '
        Me.FilterGroup.Controls.Add(Me.B_T)
        Me.FilterGroup.Controls.Add(Me.RangeToBox)
        Me.FilterGroup.Controls.Add(Me.B_F)
        Me.FilterGroup.Controls.Add(Me.FromTextBox)
        Me.FilterGroup.Controls.Add(Me.lblTo)
        Me.FilterGroup.Controls.Add(Me.lblNum)
        Me.FilterGroup.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterGroup.Location = New System.Drawing.Point(15, 42)
        Me.FilterGroup.Name = "FilterGroup"
        Me.FilterGroup.Size = New System.Drawing.Size(457, 80)
        Me.FilterGroup.TabIndex = 2
        Me.FilterGroup.TabStop = False
        Me.FilterGroup.Text = "Number : "
        '
        'B_T
        '
        Me.B_T.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_T.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_T.FlatAppearance.BorderSize = 0
        Me.B_T.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_T.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_T.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_T.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_T.Image = CType(resources.GetObject("B_T.Image"), System.Drawing.Image)
        Me.B_T.Location = New System.Drawing.Point(429, 33)
        Me.B_T.Name = "B_T"
        Me.B_T.Size = New System.Drawing.Size(20, 23)
        Me.B_T.TabIndex = 8
        Me.B_T.TabStop = False
        Me.B_T.UseVisualStyleBackColor = True
        '
        'RangeToBox
        '
        Me.RangeToBox.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RangeToBox.Location = New System.Drawing.Point(273, 33)
        Me.RangeToBox.MaxLength = 100
        Me.RangeToBox.Name = "RangeToBox"
        Me.RangeToBox.Size = New System.Drawing.Size(150, 23)
        Me.RangeToBox.TabIndex = 7
        '
        'B_F
        '
        Me.B_F.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_F.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_F.FlatAppearance.BorderSize = 0
        Me.B_F.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_F.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_F.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_F.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_F.Image = CType(resources.GetObject("B_F.Image"), System.Drawing.Image)
        Me.B_F.Location = New System.Drawing.Point(219, 33)
        Me.B_F.Name = "B_F"
        Me.B_F.Size = New System.Drawing.Size(20, 23)
        Me.B_F.TabIndex = 6
        Me.B_F.TabStop = False
        Me.B_F.UseVisualStyleBackColor = True
        '
        'FromTextBox
        '
        Me.FromTextBox.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FromTextBox.Location = New System.Drawing.Point(63, 33)
        Me.FromTextBox.MaxLength = 100
        Me.FromTextBox.Name = "FromTextBox"
        Me.FromTextBox.Size = New System.Drawing.Size(150, 23)
        Me.FromTextBox.TabIndex = 5
        '
        'lblTo
        '
        Me.lblTo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(245, 32)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(22, 24)
        Me.lblTo.TabIndex = 2
        Me.lblTo.Text = "To"
        Me.lblTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNum
        '
        Me.lblNum.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNum.Location = New System.Drawing.Point(6, 32)
        Me.lblNum.Name = "lblNum"
        Me.lblNum.Size = New System.Drawing.Size(35, 24)
        Me.lblNum.TabIndex = 0
        Me.lblNum.Text = "From"
        Me.lblNum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'K_LIST
        '
        Me.K_LIST.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.K_LIST.BackColor = System.Drawing.SystemColors.Control
        Me.K_LIST.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.K_LIST.CheckOnClick = True
        Me.K_LIST.ColumnWidth = 90
        Me.K_LIST.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_LIST.FormattingEnabled = True
        Me.K_LIST.Items.AddRange(New Object() {"All", "Item", "UOM", "BOM", "Pricing"})
        Me.K_LIST.Location = New System.Drawing.Point(12, 214)
        Me.K_LIST.MultiColumn = True
        Me.K_LIST.Name = "K_LIST"
        Me.K_LIST.Size = New System.Drawing.Size(460, 18)
        Me.K_LIST.TabIndex = 9
        '
        'ItemImportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 321)
        Me.Controls.Add(Me.K_LIST)
        Me.Controls.Add(Me.FilterGroup)
        Me.Controls.Add(Me.PercentLabel)
        Me.Controls.Add(Me.lblLoading)
        Me.Controls.Add(Me.ImportProgressBar)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TypeGroup)
        Me.Controls.Add(Me.C_TYPE)
        Me.Controls.Add(Me.L_TYPE)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ItemImportForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import and Export"
        Me.TypeGroup.ResumeLayout(False)
        Me.TypeGroup.PerformLayout()
        Me.FilterGroup.ResumeLayout(False)
        Me.FilterGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' Each control below is created and laid out in InitializeComponent, and WithEvents lets
    ''' handlers attach to them with Handles clauses.
    ''' </summary>
    Friend WithEvents PercentLabel As System.Windows.Forms.Label
    Friend WithEvents lblLoading As System.Windows.Forms.Label
    Friend WithEvents ImportProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents TypeGroup As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' R_2 and R_1 sit in the same TypeGroup, so checking one clears the other. R_1 starts checked,
    ''' which makes overriding the default choice.
    ''' </summary>
    Friend WithEvents R_2 As System.Windows.Forms.RadioButton
    Friend WithEvents R_1 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' InitializeComponent adds a single entry here but selects none, so the box starts with no
    ''' selection.
    ''' </summary>
    Friend WithEvents C_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents L_TYPE As System.Windows.Forms.Label
    Friend WithEvents FilterGroup As System.Windows.Forms.GroupBox
    Friend WithEvents lblNum As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents FromTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' B_F and B_T show only an image, and TabStop is False on both, so Tab moves between the two
    ''' range text boxes without stopping on these buttons.
    ''' </summary>
    Friend WithEvents B_F As System.Windows.Forms.Button
    Friend WithEvents B_T As System.Windows.Forms.Button
    Friend WithEvents RangeToBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' CheckOnClick toggles an entry on a single click. None of the five entries starts checked.
    ''' </summary>
    Friend WithEvents K_LIST As System.Windows.Forms.CheckedListBox

    Private Operation As IMP_EXP
    Private FormName As FORM_NAME

    ''' <summary>
    ''' None of these fields has an initializer, and the constructor does not set them, so the
    ''' strings and objects start as Nothing and the flags as False.
    ''' </summary>
    Private FilePath As String
    Private IsProcess As Boolean
    Private IsUpdateDatabase As Boolean

    Private WorkerThread As Threading.Thread
    Private Adapters() As MySqlDataAdapter
    Private Data As DataSet

    ''' <summary>
    ''' Both bounds start as "All" rather than Nothing, so they hold a string even before any range
    ''' is typed.
    ''' </summary>
    Private RangeFrom As String = "All"
    Private RangeTo As String = "All"

    Private ProgressValue As String

    ''' <summary>
    ''' The constructor is the only place Operation, FormName and ProgressValue are assigned.
    ''' </summary>
    Public Sub New(ByVal IE As IMP_EXP, ByVal FN As FORM_NAME, ByVal ProgressValue As String)
        ' The controls exist only after this call, so it has to come before any code that uses
        ' them.
        Me.InitializeComponent()
        Me.Operation = IE
        Me.FormName = FN
        ' The parameter has the same name as this field, so Me. is needed here. Without it the
        ' parameter is assigned to itself and the field stays Nothing.
        Me.ProgressValue = ProgressValue
    End Sub

End Class
