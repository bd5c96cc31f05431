<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_ITE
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

    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Friend WithEvents L_NAME_EN As System.Windows.Forms.Label
    Friend WithEvents L_ORDER_PT As System.Windows.Forms.Label
    Friend WithEvents T_ORDER_PT As System.Windows.Forms.TextBox
    Friend WithEvents K_INC As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents L_ORDER_QTY As System.Windows.Forms.Label
    Friend WithEvents T_ORDER_QTY As System.Windows.Forms.TextBox
    Friend WithEvents L_NAME_KH As System.Windows.Forms.Label
    Friend WithEvents T_NAME_KH As System.Windows.Forms.TextBox
    Friend WithEvents T_VEN As System.Windows.Forms.TextBox
    Friend WithEvents B_F As System.Windows.Forms.Button
    Friend WithEvents B_P As System.Windows.Forms.Button
    Friend WithEvents B_L As System.Windows.Forms.Button
    Friend WithEvents B_ID As System.Windows.Forms.Button
    Friend WithEvents TP9 As System.Windows.Forms.TabPage
    Friend WithEvents TP8 As System.Windows.Forms.TabPage
    Friend WithEvents TP5 As System.Windows.Forms.TabPage
    Friend WithEvents B_ITE_GRO As System.Windows.Forms.Button
    Friend WithEvents T_ITE_GRO As System.Windows.Forms.TextBox
    Friend WithEvents L_ITE_GRO As System.Windows.Forms.Label
    Friend WithEvents K_NOT_SALE As System.Windows.Forms.CheckBox
    Friend WithEvents K_DISC As System.Windows.Forms.CheckBox
    Friend WithEvents T_DESC_PUR As System.Windows.Forms.TextBox
    Friend WithEvents L_VEN As System.Windows.Forms.Label
    Friend WithEvents L_ITEM_CODE As System.Windows.Forms.Label
    Friend WithEvents T_ITEM_CODE As System.Windows.Forms.TextBox
    Friend WithEvents T_BARCODE As System.Windows.Forms.TextBox
    Friend WithEvents L_BARCODE As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents C_LIST1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents DGV4 As CustomClass.CustomDataGridView
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents B_UOM As System.Windows.Forms.Button
    Friend WithEvents L_UOM As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents D_DT As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_DRF As System.Windows.Forms.Label
    Friend WithEvents D_DF As System.Windows.Forms.DateTimePicker
    Friend WithEvents B_SEARCH As System.Windows.Forms.Button
    Friend WithEvents C_RANGE As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents C_STATUS As System.Windows.Forms.ComboBox
    Friend WithEvents B_VEN As System.Windows.Forms.Button
    Friend WithEvents L_DESC_PUR As System.Windows.Forms.Label
    Friend WithEvents T_DESC_SAL As System.Windows.Forms.TextBox
    Friend WithEvents L_DESC_SAL As System.Windows.Forms.Label
    Friend WithEvents L_DESC As System.Windows.Forms.Label
    Friend WithEvents T_DESC As System.Windows.Forms.TextBox
    Friend WithEvents L_BAL As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TP3 As System.Windows.Forms.TabPage
    Friend WithEvents TP4 As System.Windows.Forms.TabPage
    Friend WithEvents TP6 As System.Windows.Forms.TabPage
    Friend WithEvents DGV2 As CustomClass.CustomDataGridView
    Friend WithEvents DGV5 As CustomClass.CustomDataGridView
    Friend WithEvents DGV3 As CustomClass.CustomDataGridView
    Friend WithEvents DGV7 As CustomClass.CustomDataGridView
    Friend WithEvents TP7 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents C_RANGE1 As System.Windows.Forms.ComboBox
    Friend WithEvents B_SEARCH1 As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents D_DT1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents D_DF1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents C_LIST2 As System.Windows.Forms.CheckedListBox
    Friend WithEvents DGV6 As CustomClass.CustomDataGridView
    Friend WithEvents B_LOC As System.Windows.Forms.Button
    Friend WithEvents T_LOC As System.Windows.Forms.TextBox
    Friend WithEvents K_SCT As System.Windows.Forms.CheckBox
    Friend WithEvents K_WHT As System.Windows.Forms.CheckBox
    Friend WithEvents K_VAT As System.Windows.Forms.CheckBox
    Friend WithEvents M_COPY_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_COPY_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TP10 As System.Windows.Forms.TabPage
    Friend WithEvents DGV8 As CustomClass.CustomDataGridView
    Friend WithEvents P_PIC As System.Windows.Forms.PictureBox
    Friend WithEvents CTMS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CTMS_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS_REMOVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_IA As System.Windows.Forms.Button
    Friend WithEvents L_IA As System.Windows.Forms.Label
    Friend WithEvents T_IA As System.Windows.Forms.TextBox
    Friend WithEvents B_AC4 As System.Windows.Forms.Button
    Friend WithEvents L_AC4 As System.Windows.Forms.Label
    Friend WithEvents T_AC4 As System.Windows.Forms.TextBox
    Friend WithEvents B_AC2 As System.Windows.Forms.Button
    Friend WithEvents L_AC2 As System.Windows.Forms.Label
    Friend WithEvents T_AC2 As System.Windows.Forms.TextBox
    Friend WithEvents B_COGS As System.Windows.Forms.Button
    Friend WithEvents L_COGS As System.Windows.Forms.Label
    Friend WithEvents T_COGS As System.Windows.Forms.TextBox
    Friend WithEvents B_IC As System.Windows.Forms.Button
    Friend WithEvents L_IC As System.Windows.Forms.Label
    Friend WithEvents T_IC As System.Windows.Forms.TextBox
    Friend WithEvents B_IU As System.Windows.Forms.Button
    Friend WithEvents L_IU As System.Windows.Forms.Label
    Friend WithEvents T_IU As System.Windows.Forms.TextBox
    Friend WithEvents B_REV_RET As System.Windows.Forms.Button
    Friend WithEvents L_REV_RET As System.Windows.Forms.Label
    Friend WithEvents T_REV_RET As System.Windows.Forms.TextBox
    Friend WithEvents B_AC5 As System.Windows.Forms.Button
    Friend WithEvents L_AC5 As System.Windows.Forms.Label
    Friend WithEvents T_AC5 As System.Windows.Forms.TextBox
    Friend WithEvents B_AC3 As System.Windows.Forms.Button
    Friend WithEvents L_AC3 As System.Windows.Forms.Label
    Friend WithEvents T_AC3 As System.Windows.Forms.TextBox
    Friend WithEvents B_AC1 As System.Windows.Forms.Button
    Friend WithEvents L_AC1 As System.Windows.Forms.Label
    Friend WithEvents T_AC1 As System.Windows.Forms.TextBox
    Friend WithEvents B_REV As System.Windows.Forms.Button
    Friend WithEvents L_REV As System.Windows.Forms.Label
    Friend WithEvents T_REV As System.Windows.Forms.TextBox
    Friend WithEvents TT As System.Windows.Forms.ToolTip
    Friend WithEvents CTMS_OPEN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents C_PREFIX As System.Windows.Forms.ComboBox
    Friend WithEvents T_IC_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_REV_RET_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_REV_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_IU_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_AC5_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_AC4_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_AC3_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_AC2_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_AC1_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_COGS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_IA_NAME As System.Windows.Forms.TextBox
    Friend WithEvents K_LOT As System.Windows.Forms.CheckBox
    Friend WithEvents TP_POS As System.Windows.Forms.TabPage
    Friend WithEvents B_ITE_OTL As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents T_ITE_OTL As System.Windows.Forms.TextBox
    Friend WithEvents K_SVC As System.Windows.Forms.CheckBox
    Friend WithEvents K_SCH As System.Windows.Forms.CheckBox
    Friend WithEvents T_DD_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_DD As System.Windows.Forms.Label
    Friend WithEvents B_DD As System.Windows.Forms.Button
    Friend WithEvents T_DD As System.Windows.Forms.TextBox
    Friend WithEvents T_UR_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_UR As System.Windows.Forms.Label
    Friend WithEvents B_UR As System.Windows.Forms.Button
    Friend WithEvents T_UR As System.Windows.Forms.TextBox
    Friend WithEvents TP_LEASING As System.Windows.Forms.TabPage
    Friend WithEvents L_STREET_NO As System.Windows.Forms.Label
    Friend WithEvents T_STREET_NO As System.Windows.Forms.TextBox
    Friend WithEvents L_HOUSE_NO As System.Windows.Forms.Label
    Friend WithEvents T_HOUSE_NO As System.Windows.Forms.TextBox
    Friend WithEvents L_HOUSE_TYPE As System.Windows.Forms.Label
    Friend WithEvents T_HOUSE_TYPE As System.Windows.Forms.TextBox
    Friend WithEvents L_PROJECT As System.Windows.Forms.Label
    Friend WithEvents T_PROJECT As System.Windows.Forms.TextBox
    Friend WithEvents T_DE_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_DE As System.Windows.Forms.Label
    Friend WithEvents B_DE As System.Windows.Forms.Button
    Friend WithEvents T_DE As System.Windows.Forms.TextBox
    Friend WithEvents T_AD_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_AD As System.Windows.Forms.Label
    Friend WithEvents B_AD As System.Windows.Forms.Button
    Friend WithEvents T_AD As System.Windows.Forms.TextBox
    Private CTRL As CTRL_KEYPRESS
End Class
