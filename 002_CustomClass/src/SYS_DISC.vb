''' <summary>
''' Percent or amount of a discount, VAT or WHT on a base. Param: 0 the caller's grid, 1 the base
''' amount, 2 amount decimals, 3 percent decimals. The caller fills T_PER/T_DOL ("" for zero) and
''' may relabel L_PER, L_DOL and L_SUB; typing either box works out the other from the base, and
''' on OK the caller reads T_DOL and T_PER.
''' </summary>
Public Class SYS_DISC

    Public ReadOnly Property Param As New List(Of Object)

    Private Busy As Boolean = True

    Private ReadOnly Property Base As Double
        Get
            Return If(Param.Count > 1, ToDouble(Param(1)), 0)
        End Get
    End Property

    Private ReadOnly Property DecAmt As Integer
        Get
            Return If(Param.Count > 2, ToInt(Param(2)), 2)
        End Get
    End Property

    Private ReadOnly Property DecPer As Integer
        Get
            Return If(Param.Count > 3, ToInt(Param(3)), 2)
        End Get
    End Property

    Private Sub SYS_DISC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        T_SUB.Text = ToDoubleFormat(Base, DecAmt)
        ' The boxes as the caller filled them are kept; only what is typed from now on converts.
        Busy = False
    End Sub

    ''' <summary>Amount of Percent % of the base, e.g. 5 on 1,000.00 gives 50.00.</summary>
    Private Sub T_PER_TextChanged(sender As Object, e As EventArgs) Handles T_PER.TextChanged
        If Busy Then Exit Sub
        Busy = True
        T_DOL.Text = If(T_PER.Text.Trim = "", "", ToDoubleFormat(Base * ToDouble(T_PER.Text) / 100, DecAmt))
        Busy = False
    End Sub

    ''' <summary>Percent the amount is of the base, e.g. 250.00 on 1,000.00 gives 25.</summary>
    Private Sub T_DOL_TextChanged(sender As Object, e As EventArgs) Handles T_DOL.TextChanged
        If Busy Then Exit Sub
        Busy = True
        If T_DOL.Text.Trim = "" Then
            T_PER.Text = ""
        ElseIf Base <> 0 Then
            T_PER.Text = ToDouble(ToDouble(T_DOL.Text) * 100 / Base, DecPer).ToString
        End If
        Busy = False
    End Sub

    Private Sub Box_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_PER.KeyPress, T_DOL.KeyPress
        DoubleInput(e, sender)
    End Sub

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        Dim Per As Double = ToDouble(T_PER.Text, DecPer)
        ' Neither a negative figure nor more than the whole base can be taken.
        If Per < 0 OrElse Per > 100 Then
            Loading_Message(MSG_TYPE.WARN, MSG_KEY.Invalid, L_PER.Text)
            T_PER.Focus()
            Exit Sub
        End If
        Dim Dol As Double = ToDouble(T_DOL.Text, DecAmt)
        If Dol < 0 OrElse Math.Abs(Dol) > Math.Abs(ToDouble(Base, DecAmt)) Then
            Loading_Message(MSG_TYPE.WARN, MSG_KEY.Invalid, L_DOL.Text)
            T_DOL.Focus()
            Exit Sub
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
