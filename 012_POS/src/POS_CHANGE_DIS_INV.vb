' Dialog for entering an adjustment (a discount, VAT, specific tax or service charge) against a
' caller-set Total, as either a percentage or an amount. The two boxes stay in step as the user
' types, and quick-pick labels feed the percent box. OK closes only when the percent is at most
' 100 and the amount is at most Total.
Imports CustomClass.CustomModule
Public Class POS_CHANGE_DIS_INV
    Public Total As Double = 0
    ''' <summary>
    ''' ACTION picks the form name in Load and appears in the OK warning text.
    ''' </summary>
    Public ACTION As String = "DISCOUNT"
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click, B_CANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub POS_CHANGE_UOM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CaptionIfBlank(B_OK, "OK") : CaptionIfBlank(B_CANCEL, "Cancel") : CaptionIfBlank(PictureBox1, "X")
        '-------------------Touch Keyboard------------------------
        TouchKeyboard1.KeyboardControl.Keyboard = NumberKeyboard()
        TouchKeyboard1.FloatingSize = New Size(300, 300)
        TouchKeyboard1.FloatingLocation = New Point(Me.Location.X + Me.Width - 5, Me.Location.Y)
        TouchKeyboard1.ShowKeyboard(sender, CType(2, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle))
        ' The name is set before Load_Language(Me) is called, so that call sees the name for the
        ' chosen action.
        If ACTION = "Discount" Then
            Me.Name = "POS_CHANGE_DIS_INV"
        ElseIf ACTION = "VAT" Then
            Me.Name = "POS_CHANGE_VAT"
        ElseIf ACTION = "Specific Tax" Then
            Me.Name = "POS_CHANGE_ST"
        ElseIf ACTION = "Service Charge" Then
            Me.Name = "POS_CHANGE_SVC"
        End If
        Call Load_Language(Me)

    End Sub
    Private Sub B_MINUS_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        Dim Discount_Percent As Double = ToDouble(T_DISPER.Text.Trim, POS_DEC_PER)
        Dim Discount_Amount As Double = ToDouble(T_DISDOL.Text.Trim, POS_DEC_AMT)
        ' Either bound fails the entry. For example, with Total 50 an amount of 60 shows the
        ' warning and returns focus to the percent box without closing.
        If Discount_Percent > 100 Or Discount_Amount > Total Then
            MsgBox(ACTION & " is Bigger than Total Amount!", vbExclamation, "WARNING")
            Call T_DISPER.Focus()
            Call T_DISPER.SelectAll()
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub T_QTY_KeyPress(sender As Object, e As KeyPressEventArgs)
        Call DoubleInput(e, sender)
    End Sub
    Private Sub T_DISPER_Enter(sender As Object, e As EventArgs) Handles T_DISPER.Click, T_DISDOL.Click
        Dim T As TextBox = sender
        Call T.SelectAll()
    End Sub
    Private Sub T_DISPER_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_DISPER.KeyPress, T_DISDOL.KeyPress
        Call DoubleInput(e, sender)
    End Sub
    Private Sub T_DISPER_KeyUp(sender As Object, e As KeyEventArgs) Handles T_DISPER.KeyUp, T_DISDOL.KeyUp
        Dim Percent As Double = 0
        Dim Amount As Double = 0
        ' Whichever box the user typed in is the source, and the other box is recomputed from it
        ' with rounding to the POS decimal settings.
        If sender Is T_DISPER Then
            '-------------------------Discount In Percent------------------------
            Percent = ToDouble(T_DISPER.Text.Trim, POS_DEC_PER)
            ' With Total 200 and 15 percent, the amount becomes 30.
            Amount = ToDouble(Total * Percent / 100, POS_DEC_AMT)
            T_DISDOL.Text = Amount
        Else
            '-------------------------Discount In Amount------------------------
            Amount = ToDouble(T_DISDOL.Text.Trim, POS_DEC_AMT)
            ' A zero Total would divide by zero, so the percent falls back to 0.
            If Total > 0 Then
                Percent = ToDouble(100 * Amount / Total, POS_DEC_PER)
            Else
                Percent = 0
            End If
            T_DISPER.Text = Percent
        End If

    End Sub
    Private Sub L_0_Click(sender As Object, e As EventArgs) Handles L_0.Click, L_10.Click, L_15.Click, L_20.Click, L_25.Click, L_30.Click, L_40.Click, L_50.Click, L_100.Click
        ' Tag holds the preset percent. Passing T_DISPER as sender takes the percent branch, and e
        ' is not read there, so Nothing is accepted.
        Me.T_DISPER.Text = sender.Tag
        Call T_DISPER_KeyUp(Me.T_DISPER, Nothing)
    End Sub
End Class
