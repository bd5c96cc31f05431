' Partial designer half of the AR_QUO Windows Forms form. It declares the form's controls and the
' class-level fields that the form's other code shares, and it overrides Dispose to release the
' designer's component container. The fields cover MySQL data access (an adapter array, a DataSet,
' a table name, a field list, an ordering and condition arrays) and per-value decimal-digit
' counts. Any handler that uses these members needs the form's initialisation code to have created
' the controls first.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports CustomClass.MyClass1

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AR_QUO
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Dispose run even if disposing the component container
        ' throws.
        Try
            ' The container is released only on an explicit Dispose (disposing True), not from a
            ' finalizer, and only when the designer actually created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This always runs, so the base Form still frees its own resources whatever happened
            ' above.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These six fields use CustomClass.CustomTextBox, unlike the standard TextBox fields declared
    ''' below.
    ''' </summary>
    Friend WithEvents T_SUB As CustomClass.CustomTextBox
    Friend WithEvents T_DISC As CustomClass.CustomTextBox
    Friend WithEvents T_VAT As CustomClass.CustomTextBox
    Friend WithEvents T_WHT As CustomClass.CustomTextBox
    Friend WithEvents T_PAID As CustomClass.CustomTextBox
    Friend WithEvents T_BAL As CustomClass.CustomTextBox
    Friend WithEvents L_RATE As System.Windows.Forms.Label
    Friend WithEvents T_EMP_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_EMP As System.Windows.Forms.Button
    Friend WithEvents L_EMP As System.Windows.Forms.Label
    Friend WithEvents T_EMP As System.Windows.Forms.TextBox
    Friend WithEvents L_PRI_COD As System.Windows.Forms.Label
    Friend WithEvents L_DF As System.Windows.Forms.Label
    Friend WithEvents D_DF As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_DT As System.Windows.Forms.Label
    Friend WithEvents D_DT As System.Windows.Forms.DateTimePicker
    Friend WithEvents B_TERM As System.Windows.Forms.Button
    Friend WithEvents B_PRI_COD As System.Windows.Forms.Button
    Friend WithEvents T_TERM As System.Windows.Forms.TextBox
    Friend WithEvents T_PRI_COD As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    ''' <summary>
    ''' WithEvents lets handler methods with Handles clauses attach to these menu items.
    ''' </summary>
    Friend WithEvents M_TST As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_T1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_T2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_T3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents T_QOH_ALL As System.Windows.Forms.Label
    Friend WithEvents T_QOH As System.Windows.Forms.Label
    Friend WithEvents L_QTY As System.Windows.Forms.Label
    Friend WithEvents T_LOC_ALL As System.Windows.Forms.Label
    Friend WithEvents T_LOC As System.Windows.Forms.Label
    Friend WithEvents B_RATE As System.Windows.Forms.Button

    Private CTRL As CTRL_KEYPRESS
    Private Changed As Boolean

    'HEAD PART
    Private Tax_Bf_Disc As Boolean

    'GRID PART

    'TABLE CONST
    Dim Da() As MySqlDataAdapter
    ''' <summary>
    ''' Module-level Dim is Private, so these data fields are visible only inside this form.
    ''' </summary>
    Dim Ds As DataSet
    Dim TableName As String
    Dim Field, OrderBy As String
    ''' <summary>
    ''' Like Da, Cond and Ctr are declared without bounds and stay Nothing until resized, so
    ''' indexing them before that throws.
    ''' </summary>
    Dim Cond() As Object
    Dim Ctr() As Control

    'SETUP PRIN DECIMAL DIGIT
    Dim P_DEC_QTY_FUN As Integer                            'NUM OF DIGIT QTY   (FUNCTION CUR)
    Dim P_DEC_COST_FUN As Integer                           'NUM OF DIGIT COST  (FUNCTION CUR)
    Dim P_DEC_AMT_FUN As Integer                            'NUM OF DIGIT AMT   (FUNCTION CUR)
    ''' <summary>
    ''' Integer fields start at 0, so any digit count not yet set formats with no decimals.
    ''' </summary>
    Dim P_DEC_PER As Integer                                'NUM OF DIGIT PER
    Dim P_DEC_QTY_FOR As Integer                            'NUM OF DIGIT QTY   (FOR CUR)
    Dim P_DEC_COST_FOR As Integer                           'NUM OF DIGIT COST  (FOR CUR)
    Dim P_DEC_AMT_FOR As Integer                            'NUM OF DIGIT AMT   (FOR CUR)
    Dim P_DEC_RATE_FOR As Integer                           'NUM OF DIGIT RATE  (FOR CUR)
End Class
