' Applies a discount to a point-of-sale subtotal. The user types a percentage or an amount, or
' taps a preset, and on each key release the other field and the net total are recomputed. OK
' closes with DialogResult.OK only when the percentage is at most 100 and the amount does not
' exceed the subtotal. Cancel and the close picture return Cancel. A numeric touch keyboard floats
' beside the form.
Imports CustomClass

Public Class POS_CHANGE_DIS

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles B_CANCEL.Click, PictureBox1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub POS_CHANGE_UOM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CaptionIfBlank(B_OK, "OK") : CaptionIfBlank(B_CANCEL, "Cancel") : CaptionIfBlank(PictureBox1, "X")
        TouchKeyboard1.KeyboardControl.Keyboard = NumberKeyboard()
        TouchKeyboard1.FloatingSize = New Size(300, 300)

        ' Puts the keyboard against the form's right edge, overlapping it by 5 pixels, level with
        ' the form's top.
        TouchKeyboard1.FloatingLocation = New Point(Me.Location.X + Width - 5, Me.Location.Y)
        TouchKeyboard1.ShowKeyboard(sender, CType(2, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle))
        'Change Language 
        Load_Language(Me)
    End Sub

    Private Sub B_MINUS_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        Dim _SUB As Double = ToDouble(T_SUB.Text.Trim, POS_DEC_AMT)
        Dim _DISPER As Double = ToDouble(T_DISPER.Text.Trim, POS_DEC_PER)
        Dim _DISDOL As Double = ToDouble(T_DISDOL.Text.Trim, POS_DEC_AMT)
        ' If either limit is broken, the dialog stays open and focus returns to the percentage
        ' box.
        If (_DISPER > 100) Or (_DISDOL > _SUB) Then
            MsgBox("Discount is Bigger than Total Amount!", MsgBoxStyle.Exclamation, "WARNING")
            T_DISPER.Focus()
            T_DISPER.SelectAll()
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub T_QTY_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_PRICE.KeyPress
        DoubleInput(e, sender)
    End Sub


    Private Sub T_DISPER_Enter(sender As Object, e As EventArgs) Handles T_DISPER.Click, T_DISDOL.Click
        Dim BOX As TextBox = CType(sender, TextBox)
        BOX.SelectAll()
    End Sub

    Private Sub T_DISPER_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_DISPER.KeyPress, T_DISDOL.KeyPress
        DoubleInput(e, sender)
    End Sub

    Private Sub T_DISPER_KeyUp(sender As Object, e As KeyEventArgs) Handles T_DISPER.KeyUp, T_DISDOL.KeyUp
        Dim _SUB As Double = ToDouble(T_SUB.Text.Trim, POS_DEC_AMT)
        Dim _DISPER As Double = 0
        Dim _DISDOL As Double = 0
        ' Whichever box was typed in drives the other. For example, a subtotal of 80 with 25
        ' percent gives 20 off and a net of 60.
        If sender Is T_DISPER Then
            _DISPER = ToDouble(T_DISPER.Text.Trim, POS_DEC_PER)
            _DISDOL = ToDouble(ToDouble(T_SUB.Text.Trim, POS_DEC_AMT) * _DISPER / 100, POS_DEC_AMT)
            T_DISDOL.Text = _DISDOL
        Else
            _DISDOL = ToDouble(T_DISDOL.Text.Trim, POS_DEC_AMT)
            ' A zero subtotal would divide by zero, so the percentage falls back to 0.
            If _SUB > 0 Then
                _DISPER = ToDouble(100 * _DISDOL / _SUB, POS_DEC_PER)
            Else
                _DISPER = 0
            End If
            T_DISPER.Text = _DISPER
        End If
        T_NET.Text = ToDouble(_SUB - _DISDOL, POS_DEC_AMT)
    End Sub

    Private Sub L_0_Click(sender As Object, e As EventArgs) Handles L_0.Click, L_10.Click, L_15.Click, L_20.Click, L_25.Click, L_30.Click, L_40.Click, L_50.Click, L_100.Click
        ' Each preset label's Tag holds its percentage. Passing T_DISPER as sender makes the
        ' handler recompute the amount and net, and it never reads the Nothing argument.
        T_DISPER.Text = sender.Tag
        T_DISPER_KeyUp(T_DISPER, Nothing)
    End Sub
End Class
