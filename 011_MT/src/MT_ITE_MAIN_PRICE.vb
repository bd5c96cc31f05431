' A modal dialog for entering a price. Keystrokes in T_PRICE pass through DoubleInput, and OK only
' sets the dialog result, which hands control back to the caller.
Imports CustomClass.CustomModule

Public Class MT_ITE_MAIN_PRICE
    Sub New()

        ' Required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Param = New List(Of String)
    End Sub

    Sub Form_Load(sender As System.Object, e As System.EventArgs) _
        Handles MyBase.Load
        Me.Top = 0

        MyIcon(Me)
    End Sub

    Sub OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Sub T_PRICE_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) _
        Handles T_PRICE.KeyPress

        DoubleInput(e, sender)
    End Sub

    ''' <summary>
    ''' The constructor creates it as an empty list, so callers can add values without a null check.
    ''' </summary>
    Public Property Param() As List(Of String)
End Class
