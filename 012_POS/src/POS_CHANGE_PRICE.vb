Imports CustomClass.CustomModule

''' <summary>
''' New price of a bill line (POS_SALE_RES.DGV_CellClick); the caller fills T_ID, T_NAME and T_PRICE
''' and reads T_PRICE back after OK.
''' </summary>
Public Class POS_CHANGE_PRICE

    Private Sub B_CANCEL_Click(sender As Object, e As EventArgs) Handles B_CANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub POS_CHANGE_PRICE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TouchKeyboard1.KeyboardControl.Keyboard = NumberKeyboard()
        TouchKeyboard1.FloatingSize = New Size(300, 300)
        TouchKeyboard1.FloatingLocation = New Point(Me.Location.X + Me.Width - 5, Me.Location.Y)
        TouchKeyboard1.ShowKeyboard(T_PRICE, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Floating)
        T_PRICE.SelectAll()
    End Sub

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        If Not IsNumeric(T_PRICE.Text.Trim.Replace(",", "")) OrElse ToDouble(T_PRICE.Text.Trim) < 0 Then
            MsgBox("Enter a price of 0 or more.", MsgBoxStyle.Exclamation, "WARNING")
            T_PRICE.Focus()
            T_PRICE.SelectAll()
            Exit Sub
        End If
        T_PRICE.Text = ToDouble(T_PRICE.Text.Trim, POS_DEC_PRICE)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub T_PRICE_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_PRICE.KeyPress
        DoubleInput(e, sender)
    End Sub
End Class
