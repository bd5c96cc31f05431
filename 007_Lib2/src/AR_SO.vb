' Declares the designer half of a Windows Forms form: how it is disposed, and the controls and
' state fields it holds. Controls are declared WithEvents, so handlers in the other partial part
' of the class can attach to them with Handles clauses. The MySQL adapters, the data set and the
' decimal-place counts declared here are class-level state that every method of the form shares.
Imports CustomClass
Imports MySql.Data.MySqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AR_SO
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose (disposing True), not during
            ' finalization. The container is Nothing when the designer added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last, so the form's own handle and child controls are released after the
            ' container.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These six fields use the CustomTextBox type from the imported CustomClass namespace, while
    ''' the other inputs are standard TextBox controls.
    ''' </summary>
    Friend WithEvents T_SUB As CustomClass.CustomTextBox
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
    Friend WithEvents L_PO As System.Windows.Forms.Label
    Friend WithEvents T_PO As System.Windows.Forms.TextBox
    Friend WithEvents L_SO As System.Windows.Forms.Label
    Friend WithEvents T_SO As System.Windows.Forms.TextBox
    Friend WithEvents B_TERM As System.Windows.Forms.Button
    Friend WithEvents B_PRI_COD As System.Windows.Forms.Button
    Friend WithEvents T_TERM As System.Windows.Forms.TextBox
    Friend WithEvents T_PRI_COD As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents M_TST As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_T1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_T2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents T_QOH_ALL As System.Windows.Forms.Label
    Friend WithEvents T_QOH As System.Windows.Forms.Label
    Friend WithEvents L_QTY As System.Windows.Forms.Label
    Friend WithEvents T_LOC_ALL As System.Windows.Forms.Label
    Friend WithEvents T_LOC As System.Windows.Forms.Label
    Friend WithEvents B_RATE As System.Windows.Forms.Button
    Friend WithEvents L_RATE As System.Windows.Forms.Label

    Dim CTRL As CTRL_KEYPRESS
    Dim Changed As Boolean
    Dim Tax_Bf_Disc As Boolean

    ''' <summary>
    ''' Both are arrays with no bounds set here, so they stay Nothing until they are sized with
    ''' ReDim or assigned.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    Dim TableName As String
    Dim Field As String
    Dim OrderBy As String
    Dim Cond() As Object
    Dim Ctr() As System.Windows.Forms.Control
    ''' <summary>
    ''' Each count starts at zero until it is assigned. Quantity, cost and amount each keep separate
    ''' FUN and FOR counts.
    ''' </summary>
    Dim P_DEC_QTY_FUN As Integer
    Dim P_DEC_COST_FUN As Integer
    Dim P_DEC_AMT_FUN As Integer
    Dim P_DEC_PER As Integer
    Dim P_DEC_QTY_FOR As Integer
    Dim P_DEC_COST_FOR As Integer
    Dim P_DEC_AMT_FOR As Integer
    Dim P_DEC_RATE_FOR As Integer
End Class
