' Declares the designer-held part of a Windows form: the components container it disposes, the
' button, text box and label controls, and per-instance fields for data access and decimal
' precision. The MySQL import supplies the MySqlDataAdapter type used by the adapter array field.
' The table name, field list, order, condition array and control array are declared next to the
' adapters and dataset, so every part of the partial class shares them.
Imports MySql.Data.MySqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AP_DN
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component list throws.
        Try
            ' The component list is released only on explicit disposal (disposing True), not from
            ' finalization, and only if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in any part of the partial class attach to these controls with
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents B_VAT As System.Windows.Forms.Button
    Friend WithEvents T_TOTAL_FUN As CustomClass.CustomTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents T_TOTAL As CustomClass.CustomTextBox
    Friend WithEvents T_BAL As CustomClass.CustomTextBox
    Friend WithEvents T_PAID As CustomClass.CustomTextBox
    Friend WithEvents T_SUB As CustomClass.CustomTextBox
    Friend WithEvents T_DISC As CustomClass.CustomTextBox
    Friend WithEvents T_VAT As CustomClass.CustomTextBox
    Friend WithEvents T_WHT As CustomClass.CustomTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents T_PO As System.Windows.Forms.TextBox
    Friend WithEvents B_TERM As System.Windows.Forms.Button
    Friend WithEvents T_TERM As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents T_QOH_ALL As System.Windows.Forms.Label
    Friend WithEvents T_QOH As System.Windows.Forms.Label
    Friend WithEvents L_QTY As System.Windows.Forms.Label
    Friend WithEvents T_LOC_ALL As System.Windows.Forms.Label
    Friend WithEvents T_LOC As System.Windows.Forms.Label
    Friend WithEvents B_RATE As System.Windows.Forms.Button
    Friend WithEvents L_RATE As System.Windows.Forms.Label
    Friend WithEvents M_T1 As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' CTRL and Ds start as Nothing and Changed False until code assigns them; Tax_Bf_Disc is the
    ''' setting TAX_BF_DISC (tax on the amount before the discount).
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    Dim Changed As Boolean
    ''' <summary>
    ''' Because this is a field initializer, a database query runs each time the form is
    ''' constructed, before the constructor body. MAX without GROUP BY always returns one row, and
    ''' Rows(0)(0) passes its single value to ToBoolean.
    ''' </summary>
    Dim Tax_Bf_Disc As Boolean = ToBoolean(GetTable("dorvolio_sys_config", "MAX(var_name)", Nothing, {"var_id", "=", "TAX_BF_DISC"}, Nothing, Nothing).Rows(0)(0))

    ''' <summary>
    ''' Declared without a size, so the array stays Nothing until code allocates it.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    Dim TableName As String
    Dim Field As String
    Dim OrderBy As String
    Dim Cond() As Object
    Dim Ctr() As Control

    Dim P_DEC_QTY_FUN As Integer
    Dim P_DEC_COST_FUN As Integer
    Dim P_DEC_AMT_FUN As Double
    Dim P_DEC_PER As Integer
    Dim P_DEC_COST_FOR As Integer
    Dim P_DEC_AMT_FOR As Double
    Dim P_DEC_RATE_FOR As Integer

End Class
