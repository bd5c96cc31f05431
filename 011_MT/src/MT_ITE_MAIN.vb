Imports MySql.Data.MySqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MT_ITE_MAIN
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from the finalizer, where other managed
            ' objects may already be finalized, so the component list is only touched on an
            ' explicit Dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Base disposal sits in Finally so the form's window handle and child controls are
            ' still released even when disposing the component list throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CTMS_SET As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS_SET_NOT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS_RANGE As System.Windows.Forms.ToolStripMenuItem

    Private Var_TableName As String                                     'NAME OF TABLE
    Private Var_Field As String                                         'FIELD OF TABLE
    Private Var_OrderBy As String                                       'ORDER BY OF TABLE
    Private Var_Where() As Object                                       'DATA VALUES OF PRIMARY KEYS
    Private Var_Control() As Control                                    'CONTROLS BINDED TO DB
    Private Var_Adapter() As MySqlDataAdapter                           'ADAPTER OF TABLE
    Private Var_DataSet As DataSet                                      'DATASET OF TABLE
    Private Var_Decimal_Price As Integer                                'NUMBER OF DECIMAL DIGIT
    Private Var_Decimal_Qty As Integer                                  'NUMBER OF DECIMAL DIGIT
    Private Var_Category As Integer                                     'NUMBER OF CATEGORY OF ITEM
    Private Var_ClickNew As Boolean                                     'Clicking New Button
#Region "SYSTEM"
    Private CTRL As CTRL_KEYPRESS                                       'CONTROL OF KEYPRESSED
    Private Pic_Control As List(Of PictureBox)                          'PICTURES ADDED TO PANEL
    Private objGraphics As Graphics                                     'VARIABLE FOR GRAPHIC
#End Region
End Class
