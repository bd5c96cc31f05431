' Dialog for entering a service charge against Total, either as a percentage or as an amount.
' Typing in either box recalculates the other from Total, and the preset buttons fill the
' percentage. OK closes with DialogResult.OK only when the percentage is at most 100 and the
' amount does not exceed Total. Total must be set before the form is shown.
Imports CustomClass.CustomModule

Public Class POS_CHANGE_SVC
    ''' <summary>
    ''' With Total left at 0, the percentage is forced to 0 and any positive amount fails the OK
    ''' check.
    ''' </summary>
    Public Total As Double = 0

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click, B_CANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub POS_CHANGE_UOM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CaptionIfBlank(B_OK, "OK") : CaptionIfBlank(B_CANCEL, "Cancel") : CaptionIfBlank(PictureBox1, "X")
        TouchKeyboard1.KeyboardControl.Keyboard = NumberKeyboard()
        TouchKeyboard1.FloatingSize = New Size(300, 300)
        ' Places the floating number pad against the form's right edge, overlapping it by 5
        ' pixels.
        TouchKeyboard1.FloatingLocation = New Point(Me.Location.X + Me.Width - 5, Me.Location.Y)
        TouchKeyboard1.ShowKeyboard(sender, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Floating)
    End Sub

    Private Sub B_MINUS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click
        Dim dper As Double = ToDouble(T_DISPER.Text.Trim, POS_DEC_PER)
        Dim ddol As Double = ToDouble(T_DISDOL.Text.Trim, POS_DEC_AMT)

        ' Both values are parsed again here, so text that was pasted or never recalculated is
        ' still checked.
        If dper > 100 Or ddol > Total Then
            MsgBox("Service Charge is Bigger than Total Amount!", MsgBoxStyle.Exclamation, "WARNING")
            T_DISPER.Focus()
            T_DISPER.SelectAll()
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub T_QTY_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        DoubleInput(e, sender)

    End Sub
    Private Sub T_DISPER_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_DISPER.Click, T_DISDOL.Click
        Dim BOX As TextBox = sender
        BOX.SelectAll()
    End Sub
    Private Sub T_DISPER_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_DISPER.KeyPress, T_DISDOL.KeyPress
        DoubleInput(e, sender)
    End Sub
    Private Sub T_DISPER_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_DISPER.KeyUp, T_DISDOL.KeyUp
        Dim DISPER As Double = 0
        Dim DISDOL As Double = 0
        If sender Is T_DISPER Then
            DISPER = ToDouble(T_DISPER.Text.Trim, POS_DEC_PER)
            ' With Total 80 and 15 typed, the amount is 80 * 15 / 100 = 12.
            DISDOL = ToDouble(Total * DISPER / 100, POS_DEC_AMT)
            T_DISDOL.Text = DISDOL
        Else
            DISDOL = ToDouble(T_DISDOL.Text.Trim, POS_DEC_AMT)
            ' Skips the division when Total is not positive, which would otherwise divide by zero.
            If Total > 0 Then
                DISPER = ToDouble(100 * DISDOL / Total, POS_DEC_PER)
            Else
                DISPER = 0
            End If
            T_DISPER.Text = DISPER
        End If

    End Sub

    Private Sub L_0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles L_0.Click, L_30.Click, L_25.Click, L_20.Click, L_15.Click, L_100.Click, L_50.Click, L_40.Click, L_10.Click
        ' Each preset's Tag holds its percentage, and passing T_DISPER as sender makes the handler
        ' recompute the amount.
        T_DISPER.Text = sender.Tag
        T_DISPER_KeyUp(T_DISPER, Nothing)
    End Sub

End Class
