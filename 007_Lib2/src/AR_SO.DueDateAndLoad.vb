' Recomputes the due date from the term and document date when the date field loses focus, then
' recalculates; sets the form icon on load.
Imports CustomClass.CustomModule

Partial Public Class AR_SO
    Inherits System.Windows.Forms.Form

    Public Sub D_DATE_Leave(sender As Object, e As EventArgs) Handles D_DATE.Leave
        ' Only the calendar day and the trimmed term text feed the due date.
        D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
        MyCurrency(2)
        Calculate_Master()
    End Sub

    Public Sub AR_SO_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

End Class
