Imports CustomClass
Imports MySql.Data.MySqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MT_VEN
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' CTRL is declared without WithEvents, so no Handles clause can bind to its events. Any
    ''' handlers for it must be attached with AddHandler.
    ''' </summary>
    Private CTRL As MT.MT_VEN.CTRL_KEYPRESS

    ''' <summary>
    ''' Dim at class level makes these fields Private to the form. The strings start as Nothing, not
    ''' as empty strings.
    ''' </summary>
    Dim TableName, Field, OrderBy As String
    ''' <summary>
    ''' Arrays declared without a size stay Nothing until assigned, so Cond, Ctr and Da must
    ''' be allocated before they are indexed.
    ''' </summary>
    Dim Cond() As Object
    Dim Ctr() As Control
    ''' <summary>
    ''' DT_SHIP, F_SHIP_LIST and Ds are Nothing until assigned, so any use before then fails with a
    ''' null reference.
    ''' </summary>
    Dim DT_SHIP As DataTable
    ''' <summary>
    ''' F_SHIP_LIST is typed as a plain Form, so only Form members are reachable through it without
    ''' a cast.
    ''' </summary>
    Dim F_SHIP_LIST As Form
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is disposed only on an explicit Dispose call. When disposing is False
            ' the call comes from finalization, and managed objects must not be touched then. The
            ' field also stays Nothing unless something assigns it, hence the check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This call sits in Finally so the base form is still released even when disposing the
            ' component container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
