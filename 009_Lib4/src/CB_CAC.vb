' Windows Forms designer declarations for the CB_CAC form: the menu items, labels, text boxes,
' buttons, date picker, combo box and custom grid it shows, together with private fields for its
' state and MySQL data access. Dispose frees the designer's component container before handing off
' to the base Form, so components are released first. Controls declared WithEvents let Handles
' clauses in the form's code bind to their events. The fields at the end are declared here but not
' assigned, so each starts at its type's default until set.
Imports MySql.Data.MySqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CB_CAC
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even if disposing the component container
        ' throws, so the form's own handle and resources are still released.
        Try
            ' Managed components are disposed only on an explicit Dispose call (disposing True),
            ' not from the finalizer; components stays Nothing when the designer created no
            ' container-owned components.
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
    ''' WithEvents on every control field lets event handlers be attached with Handles clauses
    ''' rather than AddHandler.
    ''' </summary>
    Friend WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_VIEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_PRINT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ACTION As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_Id As System.Windows.Forms.Label
    Friend WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents C_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents L_ACC As System.Windows.Forms.Label
    Friend WithEvents T_ACC As System.Windows.Forms.TextBox
    Friend WithEvents L_TransType As System.Windows.Forms.Label
    Friend WithEvents L_ClaId As System.Windows.Forms.Label
    Friend WithEvents T_CLA As System.Windows.Forms.TextBox
    Friend WithEvents T_CLA_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_CLA As System.Windows.Forms.Button
    Friend WithEvents T_ACC_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_ACC As System.Windows.Forms.Button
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
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents T_EMP_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_EMP As System.Windows.Forms.Button
    Friend WithEvents L_EMP As System.Windows.Forms.Label
    Friend WithEvents T_EMP As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents T_PMT_REF As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ACTION_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ACTION_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_CASH As CustomClass.CustomTextBox
    Friend WithEvents T_TOTAL_FUN As CustomClass.CustomTextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents B_METH As System.Windows.Forms.Button
    Friend WithEvents T_METH As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents M_AP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_RATE As System.Windows.Forms.Button
    Friend WithEvents L_RATE As System.Windows.Forms.Label

    ''' <summary>
    ''' Class-level Dim makes these fields Private, so they are reachable only from code in this
    ''' class.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' Changed starts as False and FUN_AR_NET as 0 until assigned.
    ''' </summary>
    Dim Changed As Boolean
    Dim FUN_AR_NET As Double
    ''' <summary>
    ''' The three decimal-place settings are declared in one statement and each starts at 0.
    ''' </summary>
    Dim P_DEC_AMT_FOR As Integer, P_DEC_AMT_FUN As Integer, P_DEC_RATE_FOR As Integer
    ''-'''''''''''''''''''''''''-'''''''''''''''''''''''''''''
    ''-'''''''''''''''''''''''''-'''''''''''''''''''''''''''''
    Dim Da() As MySqlDataAdapter
    ''' <summary>
    ''' Ds starts as Nothing, so it must be assigned before its tables are read.
    ''' </summary>
    Dim Ds As DataSet
    Dim TableName As String
    Dim Field As String
    Dim OrderBy As String
    ''' <summary>
    ''' Cond and Ctr are declared without bounds, so both arrays are Nothing until assigned or
    ''' ReDim'd. Indexing them before that throws a NullReferenceException.
    ''' </summary>
    Dim Cond() As Object
    Dim Ctr() As Control

End Class
