' Declares the designer side of a Windows Forms window: the Dispose override, the menu items, text
' boxes, buttons, labels, combo box, date picker and group box it holds, and private fields for
' MySQL data access and editing state. Nothing here reads or writes the database; the fields are
' only declared, so each starts as Nothing or False.
Imports MySql.Data.MySqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class IC_IA
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone; components stays Nothing if no component was ever added to it.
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
    ''' WithEvents lets Handles clauses bind event handlers to these controls, and Friend makes them
    ''' reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_PRINT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_Id As System.Windows.Forms.Label
    Friend WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents C_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents L_TransType As System.Windows.Forms.Label
    Friend WithEvents B_ID As System.Windows.Forms.Button
    Friend WithEvents B_L As System.Windows.Forms.Button
    Friend WithEvents B_F As System.Windows.Forms.Button
    Friend WithEvents B_P As System.Windows.Forms.Button
    Friend WithEvents L_Reference As System.Windows.Forms.Label
    Friend WithEvents T_REF As System.Windows.Forms.TextBox
    Friend WithEvents D_DATE As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_TransDate As System.Windows.Forms.Label
    Friend WithEvents L_Rem As System.Windows.Forms.Label
    Friend WithEvents T_REM As System.Windows.Forms.TextBox
    Friend WithEvents L_STATUS As System.Windows.Forms.Label
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ACTION As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ACTION_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ACTION_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_COPY As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_COPY_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_COPY_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_CLA_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_CLA As System.Windows.Forms.Button
    Friend WithEvents L_CLA As System.Windows.Forms.Label
    Friend WithEvents T_CLA As System.Windows.Forms.TextBox
    Friend WithEvents M_VIEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label4 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents GB1 As GroupBox
    ''' <summary>
    ''' These T_ names are Labels, not TextBoxes, so the values they show cannot be typed over by
    ''' the user.
    ''' </summary>
    Friend WithEvents T_QOH_ALL As Label
    Friend WithEvents T_QOH As Label
    Friend WithEvents L_QTY As Label
    Friend WithEvents T_LOC_ALL As Label
    Friend WithEvents T_LOC As Label

    Private CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' Defaults to False until code sets it.
    ''' </summary>
    Private Changed As Boolean
    ''' <summary>
    ''' An array of adapters that stays Nothing until it is sized with ReDim or assigned.
    ''' </summary>
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    Private TableName As String
    Private Field As String
    Private OrderBy As String
    ''' <summary>
    ''' An Object array, so each element can hold a value of any type.
    ''' </summary>
    Private Cond() As Object
    Private Ctr() As Control
End Class
