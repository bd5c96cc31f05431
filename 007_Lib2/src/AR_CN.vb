' A Windows Forms form class whose designer-generated part declares its text boxes, buttons,
' labels, menu items and group box with WithEvents, so handlers elsewhere in the partial class can
' attach through Handles clauses. Dispose releases the designer's component container before the
' base form. The class also holds private state: MySQL data adapters, a DataSet, query strings,
' condition and control arrays, and integer settings.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AR_CN
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Dispose still runs if disposing the container throws.
        Try
            ' The container is released only on an explicit Dispose; the Nothing check covers a
            ' form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents T_PAID As CustomClass.CustomTextBox
    Friend WithEvents T_BAL As CustomClass.CustomTextBox
    Friend WithEvents T_EMP_NAME As TextBox
    Friend WithEvents B_EMP As Button
    Friend WithEvents L_EMP As Label
    Friend WithEvents T_EMP As TextBox
    Friend WithEvents L_PRI_COD As Label
    Friend WithEvents M_ACTION As ToolStripMenuItem
    Friend WithEvents M_ACTION_1 As ToolStripMenuItem
    Friend WithEvents M_ACTION_2 As ToolStripMenuItem
    Friend WithEvents M_VIEW As ToolStripMenuItem
    Friend WithEvents B_PAID As Button
    Friend WithEvents M_T As ToolStripMenuItem
    Friend WithEvents M_PUR As ToolStripMenuItem
    Friend WithEvents L_SO As Label
    Friend WithEvents T_SO As TextBox
    Friend WithEvents L_PO As Label
    Friend WithEvents T_PO As TextBox
    Friend WithEvents B_TERM As Button
    Friend WithEvents B_PRI_COD As Button
    Friend WithEvents T_TERM As TextBox
    Friend WithEvents T_PRI_COD As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents L_PMT_2 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents GB1 As GroupBox
    Friend WithEvents T_LOC_ALL As Label
    Friend WithEvents T_LOC As Label
    Friend WithEvents L_QTY As Label
    Friend WithEvents T_QOH As Label
    Friend WithEvents T_QOH_ALL As Label
    Friend WithEvents B_RATE As Button
    Friend WithEvents L_RATE As Label
    Friend WithEvents M_T1 As ToolStripMenuItem

    ''' <summary>
    ''' These fields are not in the component container, so Dispose does not release them.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    Dim Changed As Boolean
    Dim Tax_Bf_Disc As Boolean
    ''' <summary>
    ''' The adapter array is unsized here and needs ReDim before any element is used.
    ''' </summary>
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Dim Ds As DataSet
    Dim TableName, Field, OrderBy As String
    Dim Cond() As Object
    Dim Ctr() As Control
    ''' <summary>
    ''' One Dim gives all eight fields Integer type, and each starts at zero.
    ''' </summary>
    Dim P_DEC_QTY_FUN, P_DEC_COST_FUN, P_DEC_AMT_FUN, P_DEC_PER, P_DEC_QTY_FOR, P_DEC_COST_FOR, P_DEC_AMT_FOR, P_DEC_RATE_FOR As Integer
End Class
