' Declares the designer-generated part of a Windows Forms form, holding its menu items, group box,
' labels and rate button, plus state for MySQL data access and numeric precision settings.
' Disposal releases the designer's component container before the base form cleans up. One
' setting, Tax_Bf_Disc, is loaded from the system configuration table as the form is constructed.
Imports MySql.Data.MySqlClient
Imports System.Drawing.Printing
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AP_PR
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if releasing the components
        ' throws.
        Try
            ' Components are released only on an explicit dispose, and only if the designer
            ' created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents M_TST As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_T1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents T_QOH_ALL As System.Windows.Forms.Label
    Friend WithEvents T_QOH As System.Windows.Forms.Label
    Friend WithEvents L_QTY As System.Windows.Forms.Label
    Friend WithEvents T_LOC_ALL As System.Windows.Forms.Label
    Friend WithEvents T_LOC As System.Windows.Forms.Label
    Friend WithEvents M_T2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_RATE As System.Windows.Forms.Button
    Friend WithEvents L_RATE As System.Windows.Forms.Label

    Private CTRL As CTRL_KEYPRESS
    Private Changed As Boolean
    ''' <summary>
    ''' This runs at field initialization, so every new instance queries the database. The first
    ''' row's first cell, MAX(var_name), becomes the flag.
    ''' </summary>
    Private Tax_Bf_Disc As Boolean = ToBoolean(GetTable("dorvolio_sys_config", "MAX(var_name)", Nothing, {"var_id", "=", "TAX_BF_DISC"}, Nothing, Nothing).Rows(0)(0)) ' ---------- Flag Tax_Bf_Disc --???-- (General Concept : If True >>> the VAT must be calculated before the Deduct Discount. If False >>> after)
#Region "------ Form and Buttons------"
#End Region
#Region "------ Data and Parameters------"
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    Private TableName As String
    Private Field As String
    Private OrderBy As String
    Private Cond() As Object
    Private Ctr() As Control
#Region "----- Parameter -----"
    Private P_DEC_QTY_FUN As Integer, P_DEC_COST_FUN As Integer, P_DEC_AMT_FUN As Double, P_DEC_PER As Integer
    Private P_DEC_COST_FOR As Integer, P_DEC_AMT_FOR As Double, P_DEC_RATE_FOR As Integer
#End Region
#End Region
End Class
