' Declares the designer half of a Windows form: its buttons, text boxes, check boxes, picture box
' and context menu with attach, remove and open items. It also holds private state for MySQL
' access, made of a table name, field and ordering strings, condition values, an array of data
' adapters and one shared DataSet. Dispose releases the designer's component container and then
' the base form. The controls are declared Friend WithEvents, so Handles clauses in the class can
' bind to their events.
Imports MySql.Data.MySqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MT_ITE_GRO
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is still disposed even if disposing the container
        ' throws.
        Try
            ' The check skips managed cleanup when disposing is False, as in a finalizer call, and
            ' covers a form whose designer never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents B_L As System.Windows.Forms.Button
    Friend WithEvents B_F As System.Windows.Forms.Button
    Friend WithEvents B_P As System.Windows.Forms.Button
    Friend WithEvents B_ID As System.Windows.Forms.Button
    Friend WithEvents T_IC_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_IU_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_IA_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_AC5_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_AC4_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_AC3_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_AC2_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_AC1_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_COGS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_REV_RET_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_REV_NAME As System.Windows.Forms.TextBox
    Friend WithEvents K_POS As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents T_SORT As System.Windows.Forms.TextBox
    Friend WithEvents P_PIC As System.Windows.Forms.PictureBox
    Friend WithEvents CTMS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CTMS_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS_REMOVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS_OPEN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents T_DD_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_DD As System.Windows.Forms.Label
    Friend WithEvents B_DD As System.Windows.Forms.Button
    Friend WithEvents T_DD As System.Windows.Forms.TextBox
    Friend WithEvents T_UR_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_UR As System.Windows.Forms.Label
    Friend WithEvents B_UR As System.Windows.Forms.Button
    Friend WithEvents T_UR As System.Windows.Forms.TextBox
    Friend WithEvents K_ADD_ON As System.Windows.Forms.CheckBox
    Friend WithEvents T_DE_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_DE As System.Windows.Forms.Label
    Friend WithEvents B_DE As System.Windows.Forms.Button
    Friend WithEvents T_DE As System.Windows.Forms.TextBox
    Friend WithEvents T_AD_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_AD As System.Windows.Forms.Label
    Friend WithEvents B_AD As System.Windows.Forms.Button
    Friend WithEvents T_AD As System.Windows.Forms.TextBox

    Private TableName As String
    Private Field As String
    Private OrderBy As String
    ''' <summary>
    ''' Cond, Ctr and Da are declared without bounds, so each stays Nothing until it is assigned or
    ''' ReDim'd, and indexing them earlier throws.
    ''' </summary>
    Private Cond() As Object

    Private Ctr() As Control
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet

    ''' <summary>
    ''' As a Boolean field, this starts as False.
    ''' </summary>
    Private UploadFile As Boolean

    Private CTRL As CTRL_KEYPRESS

    ''' <summary>
    ''' Both fields on this line are WithEvents, so their events can also be handled through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents BTN_GRID As Button, TXT_GRID As TextBox
End Class
