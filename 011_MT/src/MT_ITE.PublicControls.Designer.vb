Partial Class MT_ITE
    Inherits System.Windows.Forms.Form


    Public WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MS_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents T_ID As System.Windows.Forms.TextBox
    Public WithEvents T_NAME_EN As System.Windows.Forms.TextBox
    Public WithEvents M_IMPORT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_EXPORT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents T_UOM As System.Windows.Forms.TextBox
    Public WithEvents C_TYPE As System.Windows.Forms.ComboBox
    Public WithEvents M_COPY As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents DGV1 As CustomClass.CustomDataGridView
    Public WithEvents TC As System.Windows.Forms.TabControl
    Public WithEvents TP1 As System.Windows.Forms.TabPage
    Public WithEvents TP2 As System.Windows.Forms.TabPage
    Public WithEvents TP11 As System.Windows.Forms.TabPage
    Public WithEvents M_KEY As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents DGV_ADDON As CustomClass.CustomDataGridView
End Class
