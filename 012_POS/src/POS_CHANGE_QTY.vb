Imports CustomClass.CustomModule

''' <summary>
''' New quantity of a bill line (POS_SALE_RES.DGV_CellClick). The caller fills T_ID, T_NAME, T_QTY
''' and QTY_PRINT, the quantity already sent to the kitchen, which the line cannot go below.
''' </summary>
Public Class POS_CHANGE_QTY
    Public QTY_PRINT As Double = 0

    Private Sub B_CANCEL_Click(sender As Object, e As EventArgs) Handles B_CANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub POS_CHANGE_QTY_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TouchKeyboard1.KeyboardControl.Keyboard = NumberKeyboard()
        TouchKeyboard1.FloatingSize = New Size(300, 300)
        TouchKeyboard1.FloatingLocation = New Point(Me.Location.X + Me.Width - 5, Me.Location.Y)
        TouchKeyboard1.ShowKeyboard(T_QTY, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Floating)
        T_QTY.SelectAll()
    End Sub

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        Dim QTY As Double = ToDouble(T_QTY.Text.Trim, POS_DEC_QTY)
        If QTY <= 0 Then
            MsgBox("Quantity must be more than 0.", MsgBoxStyle.Exclamation, "WARNING")
        ElseIf QTY < QTY_PRINT Then
            MsgBox("Quantity cannot be less than " & ToDoubleFormat(QTY_PRINT, POS_DEC_QTY) & ", already sent to the kitchen.", MsgBoxStyle.Exclamation, "WARNING")
        Else
            T_QTY.Text = QTY
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Exit Sub
        End If
        T_QTY.Focus()
        T_QTY.SelectAll()
    End Sub

    Private Sub T_QTY_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_QTY.KeyPress
        DoubleInput(e, sender)
    End Sub
End Class
