' Holds the designer-generated half of a Windows form class, which uses MySQL. It releases the
' form's component container when the form is disposed, declares controls that can raise events (a
' tooltip, print menu items, a text box, a zone text box and button), and keeps form-level fields
' for query text, an upload flag, and MySQL data adapters with a DataSet.
Imports CustomClass
Imports MySql.Data.MySqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MT_CUS
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is still disposed even if disposing the
        ' component container throws.
        Try
            ' Components are released only on an explicit dispose (disposing True). When the form
            ' is finalized, managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TT As System.Windows.Forms.ToolTip
    Friend WithEvents M_PRINT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_PRINT_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_PRINT_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_ACC_NAME As TextBox
    Friend WithEvents T_CUS_ZONE As TextBox
    Friend WithEvents B_CUS_ZONE As Button
    Friend WithEvents Label5 As Label

    Dim CTRL As CTRL_KEYPRESS

    Dim TableName, Field, OrderBy As String
    Dim Cond() As Object
    Dim Ctr() As Control
    Dim UploadFile As Boolean

    Dim DT_SHIP As DataTable
    Dim F_SHIP_LIST As Form

    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
End Class
