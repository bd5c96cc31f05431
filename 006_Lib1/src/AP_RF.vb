' Designer-side part of a Windows form that releases its component container on disposal and
' declares fields for MySQL data access, decimal counts and table lookups.
Imports System.Data.OleDb
Imports CustomClass.FindClass
Imports CustomClass.ControlClass
Imports MySql.Data.MySqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AP_RF
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on explicit disposal (disposing True) and only if the
            ' container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is still disposed even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region " VARIABLES DECLARATION "
    Public Changed As Boolean
    ''' <summary>
    ''' An array variable that starts as Nothing, so it must be sized and filled before any element
    ''' is used.
    ''' </summary>
    Dim Da As MySqlDataAdapter()
    Dim Ds As DataSet

    Dim CTRL As CTRL_KEYPRESS


    Private FUN_AR_NET As Double
    Private P_DEC_AMT_FOR As Integer
    Private P_DEC_AMT_FUN As Integer
    Private P_DEC_RATE_FOR As Integer


    Dim TableName As String
    Dim Field As String
    Dim OrderBy As String
    Dim Ctr() As Control

#End Region

End Class
