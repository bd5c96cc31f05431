' Declares part of a Windows Forms class: its designer controls and menu item, disposal of the
' designer component container, and private state for MySQL data access through an array of data
' adapters and a shared DataSet. Disposal frees the designer components first, and the base form
' is then disposed even if that step fails.
Imports MySql.Data.MySqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AP_PY
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form disposal runs even when disposing the components
        ' throws.
        Try
            ' When disposing is False, managed components are left alone; components is Nothing
            ' when the designer added none.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents L_TOTAL_FUN As System.Windows.Forms.Label
    Friend WithEvents B_METH As System.Windows.Forms.Button
    Friend WithEvents T_METH As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents B_RATE As System.Windows.Forms.Button
    Friend WithEvents L_RATE As System.Windows.Forms.Label
    Friend WithEvents M_T1 As System.Windows.Forms.ToolStripMenuItem

    'System Variable
    Private CTRL As CTRL_KEYPRESS
    Private Changed As Boolean
    Private FUN_AR_NET As Double                      '' ตัวแปรค่าที่ต้องจ่าย
    Private P_DEC_AMT_FOR As Integer
    Private P_DEC_AMT_FUN As Integer
    Private P_DEC_RATE_FOR As Integer
    ''' <summary>
    ''' Declaring these WithEvents lets Handles clauses follow whatever button or textbox is
    ''' assigned at run time.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox
    'DB Variable
    Private Da() As MySqlDataAdapter  '' ต้องเป็น Array เสมอ
    Private Ds As DataSet
    Private TableName As String
    Private Field As String
    Private OrderBy As String
    Private Cond() As Object
    Private Ctr() As Control ''=============ต้องใส่ Array เพราะเป็นพวก Text พวก object
End Class
