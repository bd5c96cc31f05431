' Designer half of a Windows form whose fields hold MySQL data adapters, a dataset and numeric
' settings used elsewhere in the partial class; only disposal logic runs here.
Imports MySql.Data.MySqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AR_RF
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if releasing the component container
        ' throws.
        Try
            ' The component container is released only on explicit disposal, not during
            ' finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Changed As Boolean
    Dim Da() As MySqlDataAdapter, Ds As DataSet
    Dim CTRL As CTRL_KEYPRESS
    Dim FUN_AR_NET As Double
    Dim P_DEC_AMT_FOR As Integer
    Dim P_DEC_AMT_FUN As Integer
    Dim P_DEC_RATE_FOR As Integer

    Dim TableName As String
    Dim Field As String
    Dim OrderBy As String
    Dim Cond() As Object
    Dim Ctr() As Control
End Class
