' Declares the designer-side part of a Windows form: it releases the form's component container on
' disposal and holds its text box, label, button and check box controls. It also holds unassigned
' fields for a table name, a field, an ordering, a control array, data adapters, a data set and a
' key-press helper that other parts of the class use.
Imports MySql.Data.MySqlClient
Imports CustomClass.StaticClass
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class POS_CARD_TYPE
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes base disposal run even if releasing the components throws.
        Try
            ' Components are released only on explicit disposal, and only if the container was
            ' ever created.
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
    ''' Declaring the controls WithEvents lets Handles clauses in other parts of the class bind to
    ''' their events.
    ''' </summary>
    Friend WithEvents T_ACC_DIS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_ACC_DIS As System.Windows.Forms.Label
    Friend WithEvents B_ACC_DIS As System.Windows.Forms.Button
    Friend WithEvents T_ACC_DIS As System.Windows.Forms.TextBox
    Friend WithEvents T_ACC_SVC_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_ACC_SVC As System.Windows.Forms.Label
    Friend WithEvents B_ACC_SVC As System.Windows.Forms.Button
    Friend WithEvents T_ACC_SVC As System.Windows.Forms.TextBox
    Friend WithEvents K_AMT_NEG As System.Windows.Forms.CheckBox
    Friend WithEvents K_POINT_NEG As System.Windows.Forms.CheckBox

    Dim TableName As String
    Dim Field As String
    Dim OrderBy As String
    ''' <summary>
    ''' Ctr and Da have no bounds, so they stay Nothing until an array is assigned, and indexing
    ''' them before then throws.
    ''' </summary>
    Dim Ctr() As Control
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    Private CTRL As CTRL_KEYPRESS
End Class
