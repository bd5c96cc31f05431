' Collects and checks the terms of a payment schedule entry: schedule type, installment period,
' term, interest, payment type, amount and next payment date. The constructor fills the period
' list from a lookup table. Selection and key handlers enable or disable controls and recompute
' the amount through MyAutoPayment. B_OK_Click validates everything and sets DialogResult. All
' handlers share the Param list, which the caller must fill with at least eight items (indexes 0
' to 7) before the user can interact, because those indexes are read without bounds checks.
Option Strict Off
Option Explicit On
Imports CustomClass.CustomModule
Public Class AR_PY_SD
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Param = New List(Of Object)
        ' Only rows whose var_id equals "SCHEDULE" are read, and the combo receives column 1, the
        ' aliased display name, in the row order returned.
        Dim tbl As DataTable = GetTable("dorvolio_sys_type", "var_id, var_name AS `Installment Period`", "var_id, int_sortor", _
                                        New Object() {"var_id", "=", "SCHEDULE"}, Nothing, Nothing)
        tbl.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                     C_PERIOD.Items.Add(r.Item(1))
                                                 End Sub)
    End Sub

    Public Sub AR_IN_SCH_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MyIcon(Me)
        ' Pins the dialog to the top edge of the screen on every load.
        Me.Top = 0

    End Sub

    ''' <summary>
    ''' Only the last branch closes the dialog, with OK; every failed check keeps DialogResult None and
    ''' the dialog open.
    ''' </summary>
    Public Sub B_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click
        Dim d_Amt As Double = ToDouble(T_AMT.Text.Trim, Param(0))
        ' Under Option Strict Off the Double is rounded on assignment to Integer, so a term typed
        ' as 0.4 becomes 0 and fails the term check.
        Dim i_Term As Integer = ToDouble(T_TERM.Text.Trim)
        Dim d_Intr As Double = ToDouble(T_INTEREST.Text.Trim, Param(1))
        Dim d_Pmt_Type As Double = ToDouble(T_PMT_TYPE.Text.Trim, Param(5))
        If InvalidComboBox(C_TYPE, "Type") Then
            DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If
        ' Period, calculation type and term are only required for recurring schedules; choosing
        ' one-time clears and disables them.
        If C_TYPE.Text.Trim.ToUpper = "RECURRING" Then
            If InvalidComboBox(C_CAL_TYPE, "Payment Calculation Type") Then
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            ElseIf InvalidComboBox(C_PERIOD, "Installment Period") Then
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            ElseIf i_Term <= 0 Then
                MsgBox("The term cannot be zero or negative.", MsgBoxStyle.Exclamation, AppMsg)
                T_TERM.Focus()
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
        End If
        ' The payment type checks are skipped for remaining balance because selecting it clears
        ' and disables those controls.
        If C_PMT_TYPE_1.Text.Trim.ToUpper <> "REMAINING BALANCE" Then
            If InvalidComboBox(C_PMT_TYPE_1, "Payment Type") Then
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            ElseIf InvalidComboBox(C_PMT_TYPE_2, "Payment Type (Amount or %)") Then
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            ElseIf d_Pmt_Type <= 0 Then
                MsgBox("The payment type (amount or %) cannot be zero or negative.", MsgBoxStyle.Exclamation, AppMsg)
                T_PMT_TYPE.Focus()
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
        End If

        ' This is one ElseIf chain, so a click reports only the first failure; Param(3) is the
        ' earliest allowed date and Param(4) an optional latest date, where Nothing means no upper
        ' limit.
        If D_DATE.Value.Date < CDate(Param(3)) Then
            MsgBox("The next payment date must occur on or after schedule date of " & CDate(Param(3)).ToString("dd-MMM-yyyy") & ".", MsgBoxStyle.Exclamation, AppMsg)
            D_DATE.Focus()
            DialogResult = Windows.Forms.DialogResult.None
        ElseIf Not IsNothing(Param(4)) AndAlso (D_DATE.Value.Date > CDate(Param(4))) Then
            MsgBox("The next payment date must occur on or before schedule date " & CDate(Param(4)).ToString("dd-MMM-yyyy") & ".", MsgBoxStyle.Exclamation, AppMsg)
            D_DATE.Focus()
            DialogResult = Windows.Forms.DialogResult.None
        ElseIf d_Amt < 0 Then
            MsgBox("The payment amount cannot be negative.", MsgBoxStyle.Exclamation, AppMsg)
            T_AMT.Focus()
            DialogResult = Windows.Forms.DialogResult.None
        ElseIf d_Intr < 0 Then
            MsgBox("The interest rate cannot be negative.", MsgBoxStyle.Exclamation, AppMsg)
            T_INTEREST.Focus()
            DialogResult = Windows.Forms.DialogResult.None
        ElseIf InvalidComboBox(C_METH, "Interest Accrual Method") Then
            DialogResult = Windows.Forms.DialogResult.None
        ElseIf d_Amt > Param(2) Then
            MsgBox("The payment amount cannot bigger than original amount." & vbCrLf & "- Payment Amount : " & _
                   ToDoubleFormat(d_Amt, Param(0)) & vbCrLf & "- Original Amount : " & ToDoubleFormat(Param(2), Param(0)), MsgBoxStyle.Exclamation, AppMsg)
            T_AMT.Focus()
            DialogResult = Windows.Forms.DialogResult.None
        Else
            DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' One handler serves four combo boxes and branches on which one raised the event.
    ''' </summary>
    Public Sub C_TYPE_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_TYPE.SelectedIndexChanged, C_PERIOD.SelectedIndexChanged, C_PMT_TYPE_2.SelectedIndexChanged, C_PMT_TYPE_1.SelectedIndexChanged

        If sender Is C_TYPE Then
            If C_TYPE.Text.Trim.ToUpper = "ONE-TIME" Then
                ' One-time schedules always use the first accrual method and a term of 1, with the
                ' recurring-only controls locked.
                C_METH.SelectedIndex = 0
                ClearCtrl(New Control() {C_CAL_TYPE, C_PERIOD}, False)
                C_CAL_TYPE.Text = "" : C_PERIOD.Text = ""
                T_TERM.Text = 1

                EnableCtrl(False, C_METH, C_PERIOD, T_TERM, C_CAL_TYPE)
                EnableCtrl(True, C_PMT_TYPE_1, C_PMT_TYPE_2, T_PMT_TYPE)
            Else
                EnableCtrl(True, C_METH, C_PERIOD, T_TERM, C_CAL_TYPE)
            End If
        ElseIf sender Is C_PERIOD Then
            Dim Period As String = C_PERIOD.Text.Trim

            ' The comparison is case-sensitive, so only the exact text "Daily" locks the accrual
            ' method to its first entry.
            If Period = "Daily" Then
                C_METH.SelectedIndex = 0
                EnableCtrl(True, T_TERM)
                EnableCtrl(False, C_METH)
            Else
                EnableCtrl(True, C_METH, T_TERM)
            End If
        ElseIf sender Is C_PMT_TYPE_1 Then
            If C_PMT_TYPE_1.Text.Trim.ToUpper = "REMAINING BALANCE" Then
                ClearCtrl(New Control() {C_PMT_TYPE_2, T_PMT_TYPE}, False)
                EnableCtrl(False, C_PMT_TYPE_2, T_PMT_TYPE, T_AMT)
            Else
                EnableCtrl(True, C_PMT_TYPE_2, T_PMT_TYPE, T_AMT)
            End If
            ' Recomputes only when the combo has focus, so selections changed in code leave T_AMT
            ' alone.
            If sender.Focused Then MyAutoPayment()

        Else
            ' Reached for C_PERIOD's sibling C_PMT_TYPE_2, whose change also reprices the amount.
            If sender.Focused Then MyAutoPayment()
        End If

    End Sub

    Public Sub T_AMT_MyLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_AMT.Leave
        T_AMT.Text = ToDoubleFormat(T_AMT.Text, Param(0))
    End Sub

    Public Sub T_TYPE_MyKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_PMT_TYPE.KeyUp, T_PMT_TYPE.KeyDown
        ' Fires on both KeyDown and KeyUp, so the amount is recalculated twice per key; the
        ' KeyDown pass sees the text before the key is applied.
        MyAutoPayment()
    End Sub

    Public Sub MyAutoPayment()
        ' Index 0 of C_PMT_TYPE_2 treats T_PMT_TYPE as an amount; any other index treats it as a
        ' percent of Param(6).
        If C_PMT_TYPE_2.SelectedIndex = 0 Then
            Dim TotalPmt As Double = ToDouble(T_PMT_TYPE.Text.Trim, Param(0))
            Select Case C_PMT_TYPE_1.SelectedIndex
                Case 0
                    T_AMT.Text = ToDoubleFormat(TotalPmt, Param(0))
                Case 1
                    ' The second payment type subtracts Param(7); for example, an entry of 150
                    ' with Param(7) = 20 gives 130.
                    T_AMT.Text = ToDoubleFormat(TotalPmt - Param(7), Param(0))
                Case Else
                    T_AMT.Text = ToDoubleFormat(Param(6) - Param(7), Param(0))
            End Select
        Else
            ' Percent case: with Param(6) = 1000 and an entry of 15, TotalPmt is 1000 * 15 / 100 =
            ' 150.
            Dim TotalPmt As Double = ToDouble(Param(6) * ToDouble(T_PMT_TYPE.Text.Trim, Param(5)) / 100, Param(0))
            Select Case C_PMT_TYPE_1.SelectedIndex
                Case 0
                    T_AMT.Text = ToDoubleFormat(TotalPmt, Param(0))
                Case 1
                    T_AMT.Text = ToDoubleFormat(TotalPmt - Param(7), Param(0))
                ' Any index other than 0 or 1, including -1 when nothing is selected, ignores the
                ' entry and uses Param(6) - Param(7).
                Case Else
                    T_AMT.Text = ToDoubleFormat(Param(6) - Param(7), Param(0))
            End Select
        End If
    End Sub

    Public Property Param() As List(Of Object)

    Public Sub T_TERM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_TERM.KeyPress, T_INTEREST.KeyPress, T_PMT_TYPE.KeyPress
        If sender Is T_TERM Then
            ' Term accepts whole numbers only, while interest and payment type accept decimals.
            IntegerInput(e, sender)
        Else
            DoubleInput(e, sender)
        End If
    End Sub

End Class
