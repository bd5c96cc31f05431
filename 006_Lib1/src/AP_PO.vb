' Declares the designer-maintained half of the AP_PO Windows form: disposal of its component
' container, its controls, and fields holding state shared across the form's methods. The
' Tax_Bf_Disc flag is read from the configuration table whenever a form instance is created.
Imports MySql.Data.MySqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AP_PO
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes base disposal run even if disposing the component container throws.
        Try
            ' The container is disposed only on explicit disposal, not during finalization, and
            ' stays Nothing when no component was added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents T_VAT As CustomClass.CustomTextBox
    Friend WithEvents T_WHT As CustomClass.CustomTextBox
    Friend WithEvents T_PAID As CustomClass.CustomTextBox
    Friend WithEvents T_BAL As CustomClass.CustomTextBox
    Friend WithEvents B_TERM As System.Windows.Forms.Button
    Friend WithEvents T_TERM As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents M_TST As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_T1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents T_QOH_ALL As System.Windows.Forms.Label
    Friend WithEvents T_QOH As System.Windows.Forms.Label
    Friend WithEvents L_QTY As System.Windows.Forms.Label
    Friend WithEvents T_LOC_ALL As System.Windows.Forms.Label
    Friend WithEvents T_LOC As System.Windows.Forms.Label
    Friend WithEvents B_RATE As System.Windows.Forms.Button
    Friend WithEvents L_RATE As System.Windows.Forms.Label

    Dim CTRL As CTRL_KEYPRESS
    Dim Changed As Boolean
    ''' <summary>
    ''' Tax_Bf_Disc is the setting TAX_BF_DISC: tax on the amount before the discount.
    ''' </summary>
    Dim Tax_Bf_Disc As Boolean = ToBoolean(GetTable("dorvolio_sys_config", "MAX(var_name)", Nothing, {"var_id", "=", "TAX_BF_DISC"}, Nothing, Nothing).Rows(0)(0))

#Region "Process"
    ''' <summary>
    ''' Data-access state shared across the form's methods. None of these fields has an initializer,
    ''' so each stays Nothing or zero until assigned.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    Dim TableName As String
    Dim Field, OrderBy As String
    Dim Cond() As Object
    Dim Ctr() As Control
    Dim P_DEC_QTY_FUN, P_DEC_COST_FUN As Integer
    Dim P_DEC_AMT_FUN As Double

    Dim P_DEC_PER As Integer
    Dim P_DEC_COST_FOR As Integer
    Dim P_DEC_AMT_FOR As Double
    Dim P_DEC_RATE_FOR As Integer

#End Region
End Class
