' Declares the designer-side part of the AR_RET Windows Forms form. Its Dispose override releases
' the component container before the base form tears down its window and controls. The remaining
' members are WithEvents control fields and private state: a data adapter array, a data set, query
' text pieces, condition and control arrays, integer settings and a grid button and text box.
Imports MySql.Data.MySqlClient
Imports MySql.Data
Imports CLS
Imports CLS1
Imports CLS2

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs if releasing the components throws.
        Try
            ' When disposing is False the call comes from finalization, where managed objects must
            ' not be touched; components can also be Nothing if no designer component was ever
            ' added.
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
    ''' WithEvents lets Handles clauses attach to these controls, and reassigning a field moves
    ''' those handlers to the new instance; these three use CustomClass.CustomTextBox, not the
    ''' standard TextBox.
    ''' </summary>
    Friend WithEvents T_DISC As CustomClass.CustomTextBox
    Friend WithEvents T_VAT As CustomClass.CustomTextBox
    Friend WithEvents T_WHT As CustomClass.CustomTextBox
    Friend WithEvents T_EMP_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_EMP As System.Windows.Forms.Button
    Friend WithEvents L_EMP As System.Windows.Forms.Label
    Friend WithEvents T_EMP As System.Windows.Forms.TextBox
    Friend WithEvents L_PRI_COD As System.Windows.Forms.Label
    Friend WithEvents B_SA As System.Windows.Forms.Button
    Friend WithEvents T_SA As System.Windows.Forms.TextBox
    Friend WithEvents T_SA_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_SA As System.Windows.Forms.Label
    Friend WithEvents L_SO As System.Windows.Forms.Label
    Friend WithEvents T_SO As System.Windows.Forms.TextBox
    Friend WithEvents L_PO As System.Windows.Forms.Label
    Friend WithEvents T_PO As System.Windows.Forms.TextBox
    Friend WithEvents B_TERM As System.Windows.Forms.Button
    Friend WithEvents B_PRI_COD As System.Windows.Forms.Button
    Friend WithEvents T_TERM As System.Windows.Forms.TextBox
    Friend WithEvents T_PRI_COD As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents L_PMT_2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Although prefixed T_, these quantity and location fields are Labels, so they show values the
    ''' user cannot edit.
    ''' </summary>
    Friend WithEvents T_QOH_ALL As System.Windows.Forms.Label
    Friend WithEvents T_QOH As System.Windows.Forms.Label
    Friend WithEvents L_QTY As System.Windows.Forms.Label
    Friend WithEvents T_LOC_ALL As System.Windows.Forms.Label
    Friend WithEvents T_LOC As System.Windows.Forms.Label
    Friend WithEvents B_RATE As System.Windows.Forms.Button
    Friend WithEvents L_RATE As System.Windows.Forms.Label
    Friend WithEvents M_T1 As System.Windows.Forms.ToolStripMenuItem

#Region "FORM_VARIABLE"

    ''' <summary>
    ''' A ReadOnly auto-property can only be assigned in a constructor or its initializer.
    ''' </summary>
    Private ReadOnly Property ModuleID As String
    Private CTRL As CTRL_KEYPRESS
    Private Changed As Boolean
    Private Tax_Bf_Disc As Boolean

#End Region

#Region "ACTION_BUTTON"
    'ARRAY TABLE
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    Private TableName As String
    Private Field As String
    Private OrderBy As String
    ''' <summary>
    ''' Both arrays stay Nothing until they are sized or assigned, so indexing them earlier throws.
    ''' </summary>
    Private Cond() As Object
    Private Ctr() As Control
    'ARRAY TABLE
#End Region

    ''' <summary>
    ''' These Integer fields start at 0 until assigned.
    ''' </summary>
    Private P_DEC_QTY_FUN As Integer
    Private P_DEC_COST_FUN As Integer
    Private P_DEC_AMT_FUN As Integer
    Private P_DEC_PER As Integer
    Private P_DEC_QTY_FOR As Integer
    Private P_DEC_COST_FOR As Integer
    Private P_DEC_AMT_FOR As Integer
    Private P_DEC_RATE_FOR As Integer

#Region "GRID_BUTTON_SEARCH"
    ''' <summary>
    ''' Declared WithEvents but not among the designer controls; while they are Nothing no handlers
    ''' are attached.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox

#End Region

End Class
