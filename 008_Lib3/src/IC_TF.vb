' Declares the designer half of a Windows Forms window: a menu with save, new, delete, print,
' attach, copy, action, export and import items, entry controls for ID, type, reference, date and
' remarks, and labels for status, quantity and location. Alongside the controls it keeps private
' state for MySQL access: an array of data adapters, a DataSet, the TableName, Field and OrderBy
' strings and a Changed flag. The Dispose override releases the designer component container
' before the base form tears itself down.
Imports CustomClass
Imports MySql.Data.MySqlClient
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class IC_TF
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are disposed only on an explicit Dispose, when disposing is True, because
            ' during finalization other managed objects may already be collected; the Nothing
            ' check covers a form whose designer created no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally runs the base Dispose even if disposing the container throws, so the form's
            ' controls and window handle are still released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields automatically; assigning a new control
    ''' to a field moves those handlers from the old control to the new one.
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
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents M_EXP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_IMP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents T_QOH_ALL As System.Windows.Forms.Label
    Friend WithEvents T_QOH As System.Windows.Forms.Label
    Friend WithEvents L_QTY As System.Windows.Forms.Label
    Friend WithEvents T_LOC_ALL As System.Windows.Forms.Label
    Friend WithEvents T_LOC As System.Windows.Forms.Label
    Private CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' Starts False, like every Boolean field.
    ''' </summary>
    Private Changed As Boolean
    ''' <summary>
    ''' The adapter array stays Nothing until something allocates it, so indexing it before then
    ''' throws NullReferenceException.
    ''' </summary>
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    ''' <summary>
    ''' All three strings start as Nothing, not as empty strings.
    ''' </summary>
    Private TableName, Field, OrderBy As String
    Private Ctr() As Control
End Class
