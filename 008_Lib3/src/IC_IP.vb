' Windows form whose Dispose releases the designer's component container before disposing the base
' form; it also declares fields for MySQL data adapters, a dataset, query text, condition and
' control arrays and a change flag.
Imports MySql.Data.MySqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class IC_IP
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if releasing the components
        ' throws.
        Try
            ' Components are released only on explicit disposal, and only when the container
            ' exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    Private TableName, Field, OrderBy As String
    Private Cond() As Object
    Private Ctr() As Control
    Private CTRL As CTRL_KEYPRESS
    Private Changed As Boolean

End Class
