' Windows form whose Dispose releases the designer's component container before base form cleanup,
' and which holds fields for a grid, shipping-address data and MySQL adapters.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MT_EMP
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on explicit disposal, and only if the container was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally, so base cleanup runs even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents B_SHOW As System.Windows.Forms.Button
    Friend WithEvents DGV3 As CustomClass.CustomDataGridView
    Dim CTRL As CTRL_KEYPRESS

    Dim TableName, Field, OrderBy As String
    Dim Cond() As Object
    Dim Ctr() As Control
    Dim DT_SHIP As DataTable   '---- shipping address
    Dim F_SHIP_LIST As Form
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Dim Ds As DataSet
End Class
