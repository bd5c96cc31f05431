' Dialog where two rounding combo boxes start on their first entry and OK is accepted only when
' InvalidComboBox rejects neither box.
Imports CustomClass.CustomModule

Public Class AR_PY_SD_ROUND

    Public Sub MT_PMT_TERM_SD_DIALOG_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Me.Top = 0

        C_ROUND1.SelectedIndex = 0
        C_ROUND2.SelectedIndex = 0
    End Sub
    Public Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        If InvalidComboBox(C_ROUND1, {"Rounding"}) = True Then
            ' Resetting DialogResult to None keeps the modal dialog open so the selection can be
            ' corrected.
            DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        If InvalidComboBox(C_ROUND2, {"Rounding"}) = True Then
            DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
