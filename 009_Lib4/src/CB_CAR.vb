' Partial designer-generated Windows Forms class that disposes its component container and
' declares two menu items plus form-level state fields, which are all Nothing or zero until
' assigned by other code.
Imports CustomClass

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CB_CAR
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit Dispose; the finalizer path skips it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placing this in Finally ensures the base form is disposed even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these menu items' events.
    ''' </summary>
    Friend WithEvents M_T1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_HISTORY As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' This auto-implemented property stays Nothing until a caller assigns a list.
    ''' </summary>
    Property Param As List(Of Object)
    Private CTRL As CTRL_KEYPRESS
    Dim P_DEC_AMT_FOR As Integer
    Dim P_DEC_AMT_FUN As Integer
    Dim P_DEC_RATE_FOR As Integer
    Dim TableName As String
    Dim Field As String
    Dim OrderBy As String
    Dim Cond() As Object
    Dim Ctr() As Control
End Class
