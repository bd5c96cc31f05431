' Declares the designer-generated part of the AP_IN form. It holds the amount text boxes, labels,
' buttons and menu items, all bound WithEvents, plus the data adapters, dataset and numeric
' settings that the rest of the class uses. One configuration flag is read from the database each
' time a form instance is built, and the designer components are released when the form is
' disposed.
Imports MySql.Data.MySqlClient
Imports System.Math
Imports CustomClass.MyLib
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AP_IN
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods elsewhere in the class attach to these amount boxes through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents T_SUB As CustomClass.CustomTextBox
    Friend WithEvents T_TOTAL As CustomClass.CustomTextBox
    Friend WithEvents T_PAID As CustomClass.CustomTextBox
    Friend WithEvents T_BAL As CustomClass.CustomTextBox
    Friend WithEvents T_DISC As CustomClass.CustomTextBox
    Friend WithEvents T_VAT As CustomClass.CustomTextBox
    Friend WithEvents T_WHT As CustomClass.CustomTextBox
    Friend WithEvents T_TOTAL_FUN As CustomClass.CustomTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents L_PO As System.Windows.Forms.Label
    Friend WithEvents T_PO As System.Windows.Forms.TextBox
    Friend WithEvents L_PMT_1 As System.Windows.Forms.Label
    Friend WithEvents B_TERM As System.Windows.Forms.Button
    Friend WithEvents T_TERM As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents M_TST As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_T1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_T2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_T3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ADD_COST As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents T_QOH_ALL As System.Windows.Forms.Label
    Friend WithEvents T_QOH As System.Windows.Forms.Label
    Friend WithEvents L_QTY As System.Windows.Forms.Label
    Friend WithEvents T_LOC_ALL As System.Windows.Forms.Label
    Friend WithEvents T_LOC As System.Windows.Forms.Label
    Friend WithEvents B_CAR As System.Windows.Forms.Button
    Friend WithEvents L_CAR As System.Windows.Forms.Label
    Friend WithEvents B_RATE As System.Windows.Forms.Button
    Friend WithEvents L_RATE As System.Windows.Forms.Label

    Dim CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' Changed starts False; Tax_Bf_Disc is the setting TAX_BF_DISC (tax on the amount before the
    ''' discount).
    ''' </summary>
    Dim Changed As Boolean, Tax_Bf_Disc As Boolean = ToBoolean(GetTable("dorvolio_sys_config", "MAX(var_name)", Nothing, {"var_id", "=", "TAX_BF_DISC"}, Nothing, Nothing).Rows(0)(0))

    ''' <summary>
    ''' The array is declared without a size, so it must be sized with ReDim before any element is
    ''' assigned.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    Dim TableName, Field, OrderBy As String
    ''' <summary>
    ''' Like Da, this array has no size until ReDim runs, so indexing it earlier throws.
    ''' </summary>
    Dim Ctr() As Control
    ''' <summary>
    ''' These fields start at 0 until other code assigns them; P_DEC_AMT_FUN and P_DEC_AMT_FOR are
    ''' Double, while the rest are Integer.
    ''' </summary>
    Dim P_DEC_QTY_FUN, P_DEC_COST_FUN As Integer
    Dim P_DEC_AMT_FUN As Double
    Dim P_DEC_PER, P_DEC_COST_FOR As Integer
    Dim P_DEC_AMT_FOR As Double
    Dim P_DEC_RATE_FOR As Integer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is still disposed even if disposing the
        ' component container throws.
        Try
            ' The components are disposed only on an explicit Dispose call, where disposing is
            ' True, and only when the designer actually created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
