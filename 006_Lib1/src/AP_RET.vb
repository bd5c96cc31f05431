' Partial Windows Form class that releases the designer's component container on disposal and
' holds form-level state. That state includes the Tax_Bf_Disc flag, read from system configuration
' when each instance is created, along with arrays of data adapters, conditions and controls, a
' shared data set, and the P_DEC_* precision values.
Imports MySql.Data.MySqlClient
Imports CustomClass.StrClass
Imports CustomClass.MyFunctionClass
Imports CustomClass.SaveControlClass
Imports CustomClass.LoadControlClass
Imports CustomClass.CustomDataGridView
Imports CustomClass.FifoCostingClass
Imports CustomClass.AverageCostingClass
Imports Lib1.SystemFinancialClass

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AP_RET
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure base-class disposal runs even if disposing the components
        ' throws.
        Try
            ' Components are released only on an explicit Dispose call (disposing is True), not
            ' during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private Property ModuleID As String
    Private CTRL As CTRL_KEYPRESS
    Private Changed As Boolean
    ''' <summary>
    ''' This initializer runs for every new instance before the constructor body. It queries the
    ''' configuration table for MAX(var_name) where var_id equals TAX_BF_DISC and converts the first
    ''' cell of the first row to Boolean.
    ''' </summary>
    Private Tax_Bf_Disc As Boolean = ToBoolean(GetTable("dorvolio_sys_config", "MAX(var_name)", Nothing, {"var_id", "=", "TAX_BF_DISC"}, Nothing, Nothing).Rows(0)(0))

    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    Private TableName As String
    Private Field As String
    Private OrderBy As String
    Private Cond() As Object
    Private Ctr() As Control
    Dim P_DEC_QTY_FUN As Integer
    Dim P_DEC_COST_FUN As Integer
    Dim P_DEC_AMT_FUN As Double
    Dim P_DEC_PER As Integer
    Dim P_DEC_COST_FOR As Integer
    Dim P_DEC_AMT_FOR As Double
    Dim P_DEC_RATE_FOR As Integer
End Class
