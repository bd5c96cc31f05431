' Holds the designer-side part of a Windows Forms form. Dispose releases the designer component
' container before the base form. The picture box and text box controls are declared WithEvents.
' Public and private fields keep sale state, data adapters and temporary customer values for the
' rest of the partial class.
Imports MySql.Data.MySqlClient
Imports System.ComponentModel
Imports CustomClass
Imports CustomClass.ModuleClass
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Keyboard
Imports System.Drawing.Drawing2D
Imports CustomClass.KeyboardClass
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the container throws.
        Try
            ' Components are disposed only on an explicit Dispose, not from the finalizer, and
            ' only when the container exists.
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
    ''' With WithEvents, Handles clauses follow whichever control is assigned to the field.
    ''' </summary>
    Friend WithEvents T_COUNT As System.Windows.Forms.TextBox
    Friend WithEvents T_OTL As System.Windows.Forms.TextBox
    Friend WithEvents T_CARD As System.Windows.Forms.TextBox
    Friend WithEvents T_CUS As System.Windows.Forms.TextBox
    Friend WithEvents B_CARD_SEARCH As System.Windows.Forms.PictureBox
    Friend WithEvents B_CUS_SEARCH As System.Windows.Forms.PictureBox
    Friend WithEvents B_CARD_ADD As System.Windows.Forms.PictureBox
    Friend WithEvents B_CUS_ADD As System.Windows.Forms.PictureBox
    Friend WithEvents B_CARD_EDIT As System.Windows.Forms.PictureBox
    Friend WithEvents B_CUS_EDIT As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' New sales start as "Dine In" until other code sets this public field.
    ''' </summary>
    Public SALE_STATUS As String = "Dine In"
    Private L_SELECT_OTL As Label
    Public TBL_OTL As MyTableLayoutPanel
    Public TBL_ITE As MyTableLayoutPanel
    Public TBL_ADD_ON As MyTableLayoutPanel
    Public TBL_TAKE_AWAY As MyTableLayoutPanel
    Public P_OTL As Panel
    Public OTL_GRO As CustomClass.CTR_OTL_GRO
    Public OTL As CustomClass.CTR_OTL
    Public ITE As CustomClass.CTR_ITE
    Public ITE_GRO As CustomClass.CTR_ITE_GRO
    Public TAKE_AWAY As CustomClass.CTR_TAKE_AWAY
    Dim COLOR_BORDER As Color = Color.FromArgb(33, 43, 53)
    ''' <summary>
    ''' The adapter array stays Nothing until an array is assigned.
    ''' </summary>
    Public DA_BILL() As MySqlDataAdapter
    Public DS_BILL As DataSet
    Public IsChangeItem As Boolean = False
    Public IsDelivery As Boolean = True
    Public API As String = ""
    Public BM_MIN As Bitmap
    Public BM_PLUS As Bitmap
    Public BM_DEL As Bitmap
    Public BOOL_SPL_ITE As Boolean = False
    Dim IS_ENTER As Boolean = False
    ''' <summary>
    ''' Starting these at empty strings rather than Nothing means reads before assignment give "".
    ''' </summary>
    Dim TEMP_CUS_ID As String = ""
    Dim TEMP_CUS_NAME As String = ""
    Dim TEMP_PRICE_CODE As String = ""
    Dim TEMP_CUR As String = ""
    Dim TEMP_TEL1 As String = ""
    Dim TEMP_ADDR As String = ""

    ''' <summary>
    ''' Controls exist only after InitializeComponent returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
