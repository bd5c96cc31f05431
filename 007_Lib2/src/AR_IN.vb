' Holds the designer-maintained half of the AR_IN form: its Dispose override, the component
' container, and the controls and menu items declared WithEvents. After those come form-level
' fields for data access and for per-field numeric settings. None of these fields has an
' initializer, so each starts at its type default (Nothing, False or 0) until the other half of
' the partial class sets it.
Imports MySql.Data.MySqlClient
Imports CustomClass.GlobalVariables
Imports CustomClass.LanguageIndependentString
Imports CustomClass.StrDup
Imports System.Math
Imports Rep1
Imports Lib1

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even when disposing the component container
        ' throws, so the form's own window handle and child controls are still released.
        Try
            ' disposing is True only on an explicit Dispose call; on the finalizer path, managed
            ' objects must not be touched. components stays Nothing when the designer created no
            ' non-visual components, which is why it is checked first.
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
    ''' WithEvents lets methods attach to these controls through Handles clauses, and reassigning a
    ''' field moves those handlers over to the new instance.
    ''' </summary>
    Friend WithEvents T_DISC As CustomClass.CustomTextBox
    Friend WithEvents T_VAT As CustomClass.CustomTextBox
    Friend WithEvents T_WHT As CustomClass.CustomTextBox
    Friend WithEvents T_PAID As CustomClass.CustomTextBox
    Friend WithEvents T_BAL As CustomClass.CustomTextBox
    Friend WithEvents T_EMP_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_EMP As System.Windows.Forms.Button
    Friend WithEvents L_EMP As System.Windows.Forms.Label
    Friend WithEvents T_EMP As System.Windows.Forms.TextBox
    Friend WithEvents L_PRI_COD As System.Windows.Forms.Label
    Friend WithEvents M_GEN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ACTION As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ACTION_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ACTION_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_VIEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents C_PREFIX As System.Windows.Forms.ComboBox
    Friend WithEvents M_PAID As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_PAID As System.Windows.Forms.Button
    Friend WithEvents L_SO As System.Windows.Forms.Label
    Friend WithEvents T_SO As System.Windows.Forms.TextBox
    Friend WithEvents L_PO As System.Windows.Forms.Label
    Friend WithEvents T_PO As System.Windows.Forms.TextBox
    Friend WithEvents L_PMT_1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents L_PMT_2 As System.Windows.Forms.Label
    Friend WithEvents T_PRI_COD As System.Windows.Forms.TextBox
    Friend WithEvents T_TERM As System.Windows.Forms.TextBox
    Friend WithEvents B_PRI_COD As System.Windows.Forms.Button
    Friend WithEvents B_TERM As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents M_TST As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_T1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_T2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_T3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_GEN_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_GEN_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_PMT_SCH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents T_QOH_ALL As System.Windows.Forms.Label
    Friend WithEvents T_QOH As System.Windows.Forms.Label
    Friend WithEvents L_QTY As System.Windows.Forms.Label
    Friend WithEvents T_LOC_ALL As System.Windows.Forms.Label
    Friend WithEvents T_LOC As System.Windows.Forms.Label
    Friend WithEvents B_RATE As System.Windows.Forms.Button
    Friend WithEvents L_RATE As System.Windows.Forms.Label

    ''' <summary>
    ''' Like every reference field below, this starts as Nothing and must be assigned before any
    ''' member on it is called.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    Dim Changed As Boolean

    Dim Tax_Bf_Disc As Boolean
    ''' <summary>
    ''' Da, Cond and Ctr are declared without bounds, so each is Nothing until it is assigned or
    ''' given elements with ReDim. Indexing one before that throws a NullReferenceException.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    ''' <summary>
    ''' Ds starts as Nothing, so tables cannot be read from it until a DataSet is created and
    ''' assigned.
    ''' </summary>
    Dim Ds As DataSet
    Dim TableName, Field, OrderBy As String
    Dim Cond() As Object
    Dim Ctr() As Control

    ''' <summary>
    ''' These eight Integer fields start at 0 and have no initializer, so their values depend
    ''' entirely on what the form assigns to them at runtime.
    ''' </summary>
    Dim P_DEC_QTY_FUN As Integer
    Dim P_DEC_COST_FUN As Integer
    Dim P_DEC_AMT_FUN As Integer
    Dim P_DEC_PER As Integer

    Dim P_DEC_QTY_FOR As Integer
    Dim P_DEC_COST_FOR As Integer
    Dim P_DEC_AMT_FOR As Integer
    Dim P_DEC_RATE_FOR As Integer

#Region "ToolStrip Designer"
#End Region

End Class
