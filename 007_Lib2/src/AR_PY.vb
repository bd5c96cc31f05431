Imports CustomClass
Imports MySql.Data.MySqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AR_PY
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base Form disposal runs even if disposing the component container
        ' throws.
        Try
            ' When disposing is False the call comes from the finalizer, so managed components
            ' must not be touched; only a True call releases them.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call must come last because it tears down the form's handle and child
            ' controls, which the component list may still reference.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents L_TOTAL_FUN As System.Windows.Forms.Label
    Friend WithEvents B_METH As System.Windows.Forms.Button
    Friend WithEvents T_METH As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents B_RATE As System.Windows.Forms.Button
    Friend WithEvents L_RATE As System.Windows.Forms.Label
    Friend WithEvents M_T1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_EMP_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_EMP As System.Windows.Forms.Button
    Friend WithEvents L_EMP As System.Windows.Forms.Label
    Friend WithEvents T_EMP As System.Windows.Forms.TextBox

    Dim CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' Which box opened the lookup. A header box and its _DET/TXT_ name are the same value, so
    ''' the key press (T_CUS, T_ACC ...) and the shared Temp_ handlers (T_CUS_DET, TXT_ACC ...)
    ''' agree; T_ACC_DET and T_CLA_DET are the grid cells.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID
        T_CUS
        T_EMP
        T_METH
        T_ACC
        T_CLA
        T_ACC_DET
        T_CLA_DET
        T_CUS_DET = T_CUS
        T_EMP_DET = T_EMP
        TXT_ACC = T_ACC
        TXT_CLA = T_CLA
    End Enum
    Dim Changed As Boolean
    Dim FUN_AR_NET As Double
    Private P_DEC_AMT_FOR As Integer
    Private P_DEC_AMT_FUN As Integer
    Private P_DEC_RATE_FOR As Integer

    ''' <summary>
    ''' The array is declared without bounds, so it stays Nothing until a ReDim or assignment.
    ''' Indexing it before then throws a NullReferenceException.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    Dim TableName As String
    Dim Field As String
    Dim OrderBy As String
    ''' <summary>
    ''' Like Da, this has no bounds until it is sized or assigned. Its elements are Object, so
    ''' values need conversion before typed use.
    ''' </summary>
    Dim Cond() As Object
    ''' <summary>
    ''' This is unsized until it is assigned, the same as Da and Cond.
    ''' </summary>
    Dim Ctr() As Control
End Class
